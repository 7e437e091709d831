''' <summary>
''' Converts between geodetic latitude/longitude and plane rectangular X/Y coordinates using
''' transverse Mercator series, and converts between packed angle notations. The public entry
''' functions choose one of two ellipsoids by writing 長半径 and 逆扁平率 into module fields, then call
''' bl2xy or xy2bl. Those two derive 第一離心率, set the zone origin φ0/λ0 through 原点算出, and work in
''' radians. Meridian arc length from 弧長算出 links latitude to X in both directions. Angles pass
''' between these routines in packed DDMMSS form (degrees×10000 + minutes×100 + seconds), so callers
''' of bl2xy or xy2bl must set the ellipsoid fields first.
''' </summary>
Module mdlZahyo
    ''' <summary>
    ''' Semi-major axis in metres, read by every formula here; the four entry functions set it
    ''' before converting, and it keeps its last value afterwards.
    ''' </summary>
    Public 長半径 As Double
    ''' <summary>
    ''' Inverse flattening paired with 長半径, read only to derive 第一離心率; e.g. r = 299.152813 gives e =
    ''' Sqrt(2r − 1)/r ≈ 0.0817.
    ''' </summary>
    Public 逆扁平率 As Double
    ''' <summary>
    ''' Recomputed from 逆扁平率 at the start of bl2xy and xy2bl, then read by 弧長算出 and 垂線緯度算出, so those
    ''' helpers rely on that order.
    ''' </summary>
    Public 第一離心率 As Double
    ''' <summary>
    ''' Origin latitude of the current zone in radians, written by 原点算出; it is the reference for the
    ''' arc length M0 in both directions and the starting guess of the footpoint iteration.
    ''' </summary>
    Public φ0 As Double
    ''' <summary>
    ''' Origin longitude of the current zone in radians; bl2xy subtracts it to get dL, and xy2bl
    ''' adds it back to the longitude series.
    ''' </summary>
    Public λ0 As Double
    ''' <summary>
    ''' First ellipsoid pair (semi-major axis in metres, inverse flattening), loaded by bltoxy and
    ''' xytobl.
    ''' </summary>
    Public Const 長半径B As Double = 6377397.155
    Public Const 逆扁平率B As Double = 299.152813
    ''' <summary>
    ''' Second ellipsoid pair, loaded by bltoxy2000 and xytobl2000; the division evaluates to
    ''' 6378137.0.
    ''' </summary>
    Public Const 長半径G As Double = 63781370 / 10.0
    Public Const 逆扁平率G As Double = 298.257222101
    ''' <summary>
    ''' Scale factor at the origin: bl2xy multiplies X and Y by it after the series, while xy2bl
    ''' divides Y and 垂線緯度算出 divides X by it before inverting, so both directions stay consistent.
    ''' </summary>
    Public Const 原点縮尺係数 As Double = 0.9999

    '==============================================================================
    '= 機能　：測地経緯度（十進度）を世界測地系平面直角座標値（ｘｙ）に変換する=
    '= 　　　　　　　　　　　　　　　　　　　　（旧測地系平面直角座標に変換）=
    '= 引数　：double 求点緯度                                                   =
    '=       ：double 求点経度                                                   =
    '=       ：byte 系                                                           =
    '=       ：byte 出力値                                                       =
    '= 戻り値：double 　求点X,Y ｍ                                               =
    '==============================================================================
    Public Function bltoxy(ByVal 求点緯度 As Double, ByVal 求点経度 As Double, ByVal 系 As Byte, ByVal 出力値 As Byte) As Double
        Dim x As Double
        Dim y As Double
        Dim lat As Double
        Dim lon As Double
        ' The next two assignments load the first ellipsoid into the shared fields that bl2xy
        ' reads; they also decide the ellipsoid seen by any later direct call to bl2xy or xy2bl.
        Dim RetValue As Double
        長半径 = 長半径B
        逆扁平率 = 逆扁平率B
        ' The first two arguments are read as packed degree-minute values (DD.MMmmm) and become
        ' packed DDMMSS, the form bl2xy expects; e.g. 35.3045 becomes 353027.
        Call dofunTOdofunbyou(求点緯度, 求点経度, lat, lon)       '十分秒から分秒に変換
        Call bl2xy(lat, lon, 系, x, y)                     'XY座標に変換
        ' Only 0 selects X; any other value returns Y. Getting both coordinates takes two calls,
        ' each repeating the whole conversion.
        If 出力値 = 0 Then
            RetValue = x
        Else
            RetValue = y
        End If
        Return RetValue
    End Function

    '==============================================================================
    '= 機能　：世界測地系平面直角座標値（ｘｙ）を測地経緯度（十進度）に変換する =
    '= 　　　　　　　　　　　（旧測地系平面直角座標から測地経緯度に変換する）=
    '= 引数　：double 求点X                                                      =
    '=       ：double 求点Y                                                      =
    '=       ：byte 系                                                           =
    '=       ：byte 出力値                                                       =
    '= 戻り値：double 求点緯度,経度 DD.DDDDDDDD　　　　                          =
    '==============================================================================
    Public Function xytobl(ByVal 求点X As Double, ByVal 求点Y As Double, ByVal 系 As Byte, ByVal 出力値 As Byte) As Double
        Dim lat As Double
        Dim lon As Double
        ' Loads the first ellipsoid into the shared fields before xy2bl reads them.
        Dim RetValue As Double
        長半径 = 長半径B
        逆扁平率 = 逆扁平率B
        ' xy2bl hands back both values as unsigned packed DDMMSS, and this function returns them
        ' unchanged.
        Call xy2bl(求点X, 求点Y, 系, lat, lon)
        ' 0 selects latitude; any other value selects longitude.
        If 出力値 = 0 Then
            RetValue = lat
        Else
            RetValue = lon
        End If
        xytobl = RetValue
    End Function
    'new version

    ''' <summary>
    ''' 地理的経緯度（緯度,経度）から測地系直角座標（X座標,Y座標）を求める
    ''' </summary>
    ''' <param name="求点緯度">緯度</param>
    ''' <param name="求点経度">経度</param>
    ''' <param name="系">座標系番号(1～19)</param>
    ''' <param name="出力値">0:X座標 1:Y座標</param>
    ''' <returns>座標値[m]</returns>
    Public Function bltoxy2000(ByVal 求点緯度 As Double, ByVal 求点経度 As Double, ByVal 系 As Byte, ByVal 出力値 As Byte) As Double
        Dim x As Double
        Dim y As Double
        Dim lat As Double
        Dim lon As Double
        ' Same path as bltoxy, but with the second ellipsoid loaded into the shared fields.
        Dim RetValue As Double
        長半径 = 長半径G
        逆扁平率 = 逆扁平率G
        Call dofunTOdofunbyou(求点緯度, 求点経度, lat, lon)       '十分秒から分秒に変換
        Call bl2xy(lat, lon, 系, x, y)                     'XY座標に変換
        If 出力値 = 0 Then
            RetValue = x
        Else
            RetValue = y
        End If
        Return RetValue
    End Function
    'new version
    ''' <summary>
    ''' 測地系直角座標（X座標,Y座標）から地理的経緯度（緯度,経度）を求める
    ''' </summary>
    ''' <param name="求点X">X座標</param>
    ''' <param name="求点Y">Y座標</param>
    ''' <param name="系">座標系番号(1～19)</param>
    ''' <param name="出力値">0:緯度 1:経度</param>
    ''' <returns>緯度,経度</returns>
    Public Function xytobl2000(ByVal 求点X As Double, ByVal 求点Y As Double, ByVal 系 As Byte, ByVal 出力値 As Byte) As Double
        Dim lat As Double
        Dim lon As Double
        ' Same as xytobl except for the ellipsoid; the returned value is packed DDMMSS, as
        ' produced by xy2bl.
        Dim RetValue As Double
        長半径 = 長半径G
        逆扁平率 = 逆扁平率G
        Call xy2bl(求点X, 求点Y, 系, lat, lon)
        If 出力値 = 0 Then
            RetValue = lat
        Else
            RetValue = lon
        End If
        xytobl2000 = RetValue
    End Function

    '==============================================================================
    '= 機能　：世界測地系地理的経緯度（十進度）を世界測地系平面直角座標値（ｘｙ）=
    '=         に変換する                                                         =
    '=         入力値は十分秒とする dd/100/601104.97             　　　　       =
    '= 引数　：double 求点緯度                                                   =
    '=       ：double 求点経度                                                   =
    '=       ：byte 系                                                           =
    '=       ：byte 出力値                                                       =
    '= 戻り値：double 　求点X,Y ｍ                                               =
    '==============================================================================
    Public Sub bl2xy(ByVal 求点緯度 As Double, ByVal 求点経度 As Double, ByVal 系 As Byte, _
        ByRef 求点X As Double, ByRef 求点Y As Double)
        ' Forward transverse Mercator series: X is the meridian arc measured from the origin
        ' latitude plus even powers of dL up to dL^8, and Y is odd powers up to dL^7, both then
        ' scaled by 原点縮尺係数. Both inputs are packed DDMMSS.
        Dim Lat As Double
        Dim Lon As Double
        Dim N As Double
        Dim M0 As Double
        Dim M As Double
        Dim a As Double
        Dim t As Double
        Dim n2 As Double
        Dim dL As Double
        Dim A2 As Double
        Dim A4 As Double
        Dim A6 As Double
        Dim B3 As Double
        Dim B5 As Double
        ' e is derived as Sqrt(2r − 1)/r, which equals Sqrt(2f − f²) for f = 1/r. 原点算出 must run
        ' before 弧長算出(φ0, …) because it sets φ0.
        Dim B7 As Double
        '第一離心率を求める
        第一離心率 = Math.Sqrt((2 * 逆扁平率) - 1) / 逆扁平率
        '原点を求める
        Call 原点算出(系)
        '入力された点を度・分・秒を自然単位に変換
        Call 度分秒toラジアン換算(求点緯度, Lat)
        Call 度分秒toラジアン換算(求点経度, Lon)
        ' M0 is the arc length to the origin latitude, so M − M0 is the point's distance along the
        ' central meridian before scaling.
        Call 弧長算出(φ0, M0)
        Call 弧長算出(Lat, M)
        ' N is the prime-vertical radius of curvature a/Sqrt(1 − e²sin²φ).
        N = (長半径 / Math.Sqrt(1 - ((第一離心率 ^ 2) * (Math.Sin(Lat) ^ 2))))
        a = Math.Cos(Lat)
        t = Math.Tan(Lat)
        ' n2 is η² = e′²cos²φ with e′² = e²/(1 − e²); a holds cosφ and t holds tanφ.
        n2 = (((第一離心率 ^ 2) / (1 - (第一離心率 ^ 2))) * (a ^ 2))
        ' dL is in radians and positive east of the zone origin. Y takes its sign, while X uses
        ' only even powers, so points at the same offset east or west share X.
        dL = Lon - λ0

        'X
        A2 = 5 - (t ^ 2) + (9 * n2) + (4 * (n2 ^ 2))
        ' On the equator t = 0, which zeroes every dL term of X and leaves X = (M − M0)·原点縮尺係数.
        A4 = -61 + (58 * (t ^ 2)) - (t ^ 4) - (270 * n2) + (330 * (t ^ 2) * n2)
        A6 = -1385 + (3111 * (t ^ 2)) - (543 * (t ^ 4)) + (t ^ 6)
        求点X = ((M - M0 + (N * (a ^ 2) * t * (dL ^ 2) / 2) + _
                (N * (a ^ 4) * t * A2 * (dL ^ 4) / 24) - _
                (N * (a ^ 6) * t * A4 * (dL ^ 6) / 720) - _
                (N * (a ^ 8) * t * A6 * (dL ^ 8) / 40320)) _
                * 原点縮尺係数)
        'Y
        B3 = -1 + (t ^ 2) - n2
        ' The B terms are subtracted; with t = 0, B3 = −1 − n2, so the cubic term adds to Y.
        B5 = -5 + (18 * (t ^ 2)) - (t ^ 4) - (14 * n2) + (58 * (t ^ 2) * n2)
        B7 = -61 + (479 * (t ^ 2)) - (179 * (t ^ 4)) + (t ^ 6)
        求点Y = ((N * a * dL) - _
                (N * (a ^ 3) * B3 * (dL ^ 3) / 6) - _
                (N * (a ^ 5) * B5 * (dL ^ 5) / 120) - _
                (N * (a ^ 7) * B7 * (dL ^ 7) / 5040)) _
                * 原点縮尺係数
    End Sub

    '==============================================================================
    '= 機能　：世界測地系平面直角座標値（ｘｙ）を世界測地系地理的経緯度（十進度）=
    '=         に変換する                                                         =
    '=         入力値は十分秒とする dd/100/601104.97             　　　　       =
    '= 引数　：double 求点X                                                      =
    '=       ：double 求点Y                                                      =
    '=       ：byte 系                                                           =
    '=       ：byte 出力値                                                       =
    '= 戻り値：double 求点緯度,経度 DD.DDDDDDDD　　　　                          =
    '==============================================================================
    Public Sub xy2bl(ByVal 求点X As Double, ByVal 求点Y As Double, ByVal 系 As Byte, ByRef 求点緯度 As Double, ByRef 求点経度 As Double)
        ' Inverse series. The footpoint latitude Φ1 (where the meridian arc equals the scaled X)
        ' is found first. Latitude is then Φ1 plus t times even powers of Y, and longitude is λ0
        ' plus odd powers of Y over N1·cosΦ1.
        Dim Kei As Byte
        Dim Φ1 As Double
        Dim N1 As Double
        Dim a As Double
        Dim t As Double
        Dim n2 As Double
        Dim Y As Double
        Dim c0 As Double
        Dim c2 As Double
        Dim c4 As Double
        Dim c6 As Double
        Dim d1 As Double
        Dim d3 As Double
        Dim d5 As Double
        ' Recomputes e from the current 逆扁平率 before anything reads it, as bl2xy does.
        Dim d7 As Double
        第一離心率 = Math.Sqrt((2 * 逆扁平率) - 1) / 逆扁平率
        '原点を求める
        Kei = 系
        ' 原点算出 must come before 垂線緯度算出, which reads φ0 for the arc reference and the starting
        ' guess.
        Call 原点算出(Kei)
        Call 垂線緯度算出(求点X, Φ1)
        ' N1, a, t and n2 are evaluated at the footpoint latitude, not at the still unknown final
        ' latitude.
        N1 = (長半径 / (Math.Sqrt(1 - (第一離心率 ^ 2) * (Math.Sin(Φ1) ^ 2))))
        a = Math.Cos(Φ1)
        t = Math.Tan(Φ1)
        n2 = (((第一離心率 ^ 2) / (1 - (第一離心率 ^ 2))) * (a ^ 2))
        Y = 求点Y / 原点縮尺係数

        'Φ 緯度
        c0 = 1 + n2
        ' Y was divided by the scale factor just before, undoing bl2xy's multiplication. For
        ' positive latitude, the leading −c0·Y²/(2N1²) term times t places the latitude below Φ1
        ' whenever Y is nonzero.
        c2 = 5 + 3 * (t ^ 2) + 6 * n2 - 6 * (t ^ 2) * n2 - 3 * (n2 ^ 2) - 9 * (t ^ 2) * (n2 ^ 2)
        c4 = 61 + 90 * (t ^ 2) + 45 * (t ^ 4) + 107 * n2 - 162 * (t ^ 2) * n2 - 45 * (t ^ 4) * n2
        c6 = 1385 + 3633 * (t ^ 2) + 4095 * (t ^ 4) + 1575 * (t ^ 6)
        ' ラジアンto度分秒換算 takes the absolute value, so a negative latitude comes back as its magnitude
        ' in packed DDMMSS.
        Call ラジアンto度分秒換算(((-(c0) / (2 * (N1 ^ 2))) * (Y ^ 2) + _
                              (c2 / (24 * (N1 ^ 4))) * (Y ^ 4) - _
                              (c4 / (720 * (N1 ^ 6))) * (Y ^ 6) + _
                              (c6 / (40320 * (N1 ^ 8))) * (Y ^ 8) _
                              ) * t _
                              + Φ1, 求点緯度)
        'λ 経度
        d1 = N1 * a
        ' d1 = N1·cosΦ1 turns scaled Y into a longitude difference; the first term alone is
        ' Y/(N1·cosΦ1) radians.
        d3 = 1 + (2 * (t ^ 2)) + n2
        d5 = 5 + (28 * (t ^ 2)) + (24 * (t ^ 4)) + (6 * n2) + (8 * (t ^ 2) * n2)
        d7 = 61 + (662 * (t ^ 2)) + (1320 * (t ^ 4)) + (720 * (t ^ 6))
        ' λ0 is added inside the argument, so the packed result is the absolute longitude, not the
        ' offset from the zone origin.
        Call ラジアンto度分秒換算(((1 / d1) * Y _
                              - (d3 / (6 * (N1 ^ 2) * d1)) * (Y ^ 3) _
                              + (d5 / (120 * (N1 ^ 4) * d1)) * (Y ^ 5) _
                              - (d7 / (5040 * (N1 ^ 6) * d1)) * (Y ^ 7) + λ0), 求点経度)

    End Sub

    '==============================================================================
    '= 機能　：座標系番号に対するφ0,λ0（度分秒）を設定する　                     =
    '= 引数　：byte 系　                                                         =
    '= 戻り値：double 　φ0,λ0                                                    =
    '==============================================================================
    Public Sub 原点算出(ByVal 系 As Byte)
        ' Looks up the zone origin as packed DDMMSS literals and converts both to radians into φ0
        ' and λ0; e.g. zone 1 has 330000 and 1293000, meaning 33°00′00″ and 129°30′00″.
        Dim lat As Double
        Dim lon As Double
        Dim num As Byte
        num = 系
        Select Case num
            Case 1
                lat = 330000
                lon = 1293000
            Case 2
                lat = 330000
                lon = 1310000
            Case 3
                lat = 360000
                lon = 1321000
            Case 4
                lat = 330000
                lon = 1333000
            Case 5
                lat = 360000
                lon = 1342000
            Case 6
                lat = 360000
                lon = 1360000
            Case 7
                lat = 360000
                lon = 1371000
            Case 8
                lat = 360000
                lon = 1383000
            Case 9
                lat = 360000
                lon = 1395000
            Case 10
                lat = 400000
                lon = 1405000
            Case 11
                lat = 440000
                lon = 1401500
            Case 12
                lat = 440000
                lon = 1421500
            Case 13
                lat = 440000
                lon = 1441500
            Case 14
                lat = 260000
                lon = 1420000
            Case 15
                lat = 260000
                lon = 1273000
            Case 16
                lat = 260000
                lon = 1240000
            Case 17
                lat = 260000
                lon = 1310000
            Case 18
                lat = 200000
                lon = 1360000
            Case 19
                lat = 260000
                lon = 1540000
            Case Else
                ' Any zone outside 1–19 shows a message, then leaves lat and lon at 0, so φ0 and
                ' λ0 become 0 and the caller continues with that origin.
                MsgBox(My.Resources.TEXT_MESSAGE_CAUTION_NONSELECT_SYSTEMNUMBER, MsgBoxStyle.OkOnly, Nothing)
        End Select
        度分秒toラジアン換算(lat, φ0)
        度分秒toラジアン換算(lon, λ0)
    End Sub

    '==============================================================================
    '= 機能　：距離と求点から垂線緯度算出　                                       =
    '= 引数　：double 求点X                                                      =
    '=       ：double 垂線緯度                                                   =
    '= 戻り値：double 垂線緯度                                                   =
    '==============================================================================
    Private Sub 垂線緯度算出(ByVal 求点X As Double, ByRef 垂線緯度 As Double)
        ' Solves M(φ) = Mb for φ, where Mb = M0 + X/原点縮尺係数 is the arc length from the equator to
        ' the point's unscaled northing.
        Dim n As Integer
        Dim M0 As Double
        Dim Mb As Double
        Dim Md As Double
        Dim φn As Double
        Dim Mn As Double
        Dim Mnd As Double
        Dim dφ As Double
        Call 弧長算出(φ0, M0)
        Mb = (M0 + (求点X / 原点縮尺係数))
        ' The iteration starts from the origin latitude φ0.
        n = 0
        φn = φ0
        Do
            n = (n + 1)
            Md = φn
            Call 弧長算出(φn, Mn)
            ' Halley's method for f(φ) = M(φ) − Mb, with W = Sqrt(1 − e²sin²φ), f′ = a(1 − e²)/W³
            ' and f″ = 3a(1 − e²)e²sinφcosφ/W⁵. The step −2ff′/(2f′² − ff″) simplifies to the
            ' quotient built over these two lines.
            Mnd = ((2 * (Mn - Mb)) * ((1 - ((第一離心率 ^ 2) * (Math.Sin(φn) ^ 2))) ^ 1.5))
            Mnd = (Mnd / ((3 * (第一離心率 ^ 2) * (Mn - Mb)) * Math.Sin(φn) * Math.Cos(φn) * Math.Sqrt(1 - ((第一離心率 ^ 2) * (Math.Sin(φn) ^ 2))) - (2 * 長半径 * (1 - (第一離心率 ^ 2)))))
            φn = (φn + Mnd)
            ' Stops when the change falls below 1e−14 radians or after the 101st pass; either way
            ' the last estimate is returned, with no signal that the limit was reached.
            dφ = (Math.Abs(φn - Md))
        Loop Until (dφ < 0.00000000000001 Or n > 100)
        垂線緯度 = φn
    End Sub

    '==============================================================================
    '= 機能　：子午線弧長算出                                                     =
    '= 引数　：double 緯度                                                       =
    '=       ：double 子午線弧長                                                 =
    '= 戻り値：double 子午線弧長                                                 =
    '==============================================================================
    Private Sub 弧長算出(ByVal 緯度 As Double, ByRef 子午線弧長 As Double)
        ' Meridian arc length from the equator to 緯度 (radians), as a series in e up to e¹⁶: a(1 −
        ' e²)(A0φ − A2·sin2φ/2 + A4·sin4φ/4 − …). It reads 長半径 and 第一離心率, which must be set first,
        ' and it is odd in φ, so a negative latitude gives a negative length.
        Dim A0 As Double
        Dim A2 As Double
        Dim A4 As Double
        Dim A6 As Double
        Dim A8 As Double
        Dim A10 As Double
        Dim A12 As Double
        Dim A14 As Double
        Dim A16 As Double
        ' A0 to A16 depend only on e, so calls made with the same ellipsoid produce the same
        ' coefficients; 垂線緯度算出 calls this once per iteration.
        A0 = (1 + (3 / 4 * 第一離心率 ^ 2) + (45 / 64 * 第一離心率 ^ 4) + _
               (175 / 256 * 第一離心率 ^ 6) + (11025 / 16384 * 第一離心率 ^ 8) + _
               (43659 / 65536 * 第一離心率 ^ 10) + (693693 / 1048576 * 第一離心率 ^ 12) + _
               (19324305 / 29360128 * 第一離心率 ^ 14) + (4927697775 / 7516192768 * 第一離心率 ^ 16) _
               )
        A2 = ((3 / 4 * 第一離心率 ^ 2) + (15 / 16 * 第一離心率 ^ 4) + (525 / 512 * 第一離心率 ^ 6) + _
                    (2205 / 2048 * 第一離心率 ^ 8) + (72765 / 65536 * 第一離心率 ^ 10) + (297297 / 262144 * 第一離心率 ^ 12) + _
                    (135270135 / 117440512 * 第一離心率 ^ 14) + (1.1655304580926895 * 第一離心率 ^ 16) _
                    )
        A4 = ((15 / 64 * 第一離心率 ^ 4) + (105 / 256 * 第一離心率 ^ 6) + (2205 / 4096 * 第一離心率 ^ 8) + _
                    (10395 / 16384 * 第一離心率 ^ 10) + (1486485 / 2097152 * 第一離心率 ^ 12) + (45090045 / 58720256 * 第一離心率 ^ 14) + _
                    (0.8158713206648827 * 第一離心率 ^ 16) _
                    )
        A6 = ((35 / 512 * 第一離心率 ^ 6) + (315 / 2048 * 第一離心率 ^ 8) + (31185 / 131072 * 第一離心率 ^ 10) + _
                    (165165 / 524288 * 第一離心率 ^ 12) + (45090045 / 117440512 * 第一離心率 ^ 14) + _
                    (0.44502072036266327 * 第一離心率 ^ 16) _
                    )
        A8 = ((315 / 16384 * 第一離心率 ^ 8) + (3465 / 65536 * 第一離心率 ^ 10) + (99099 / 1048576 * 第一離心率 ^ 12) + _
                    (4099095 / 29360128 * 第一離心率 ^ 14) + (0.1854253001511097 * 第一離心率 ^ 16) _
                    )
        A10 = ((693 / 131072 * 第一離心率 ^ 10) + (9009 / 524288 * 第一離心率 ^ 12) + (4099095 / 117440512 * 第一離心率 ^ 14) + _
                      (0.05705393850803375 * 第一離心率 ^ 16) _
                      )
        A12 = ((0.0014319419860839844 * 第一離心率 ^ 12) + (0.005369782447814941 * 第一離心率 ^ 14) + (11486475 / 939524096 * 第一離心率 ^ 16))
        A14 = ((0.00038355588912963867 * 第一離心率 ^ 14) + (0.0016301125288009644 * 第一離心率 ^ 16))
        A16 = (0.00010188203305006027 * 第一離心率 ^ 16)
        子午線弧長 = (長半径 * (1 - 第一離心率 ^ 2) * ( _
                    A0 * 緯度 - _
                    (A2 * Math.Sin(緯度 * 2) / 2) + _
                    (A4 * Math.Sin(緯度 * 4) / 4) - _
                    (A6 * Math.Sin(緯度 * 6) / 6) + _
                    (A8 * Math.Sin(緯度 * 8) / 8) - _
                    (A10 * Math.Sin(緯度 * 10) / 10) + _
                    (A12 * Math.Sin(緯度 * 12) / 12) - _
                    (A14 * Math.Sin(緯度 * 14) / 14) + _
                    (A16 * Math.Sin(緯度 * 16) / 16) _
                    ))
    End Sub

    '==============================================================================
    '= 機能　：度分秒itラジアン換算                                               =
    '= 引数　：double 度分秒                                                     =
    '=       ：double ラジアン                                                   =
    '= 戻り値：double ラジアン                                                   =
    '==============================================================================
    Private Sub 度分秒toラジアン換算(ByVal 度分秒 As Double, ByRef ラジアン As Double)
        ' Unpacks DDDMMSS.sss: degrees are the digits above 10000, minutes the next two digits,
        ' and seconds the remainder with its fraction. E.g. 1293000 gives 129, 30, 0, i.e. 129.5°
        ' ≈ 2.2602 rad.
        Dim Rad As Double
        Dim d1 As Double
        Dim m1 As Double
        Dim s1 As Double
        Rad = (Math.PI / 180)
        度分秒 = Math.Abs(度分秒)
        ' Abs was applied just before, so the sign of a negative input is dropped and the result
        ' is never negative.
        d1 = (Math.Floor(度分秒 / 10000))
        m1 = ((Math.Floor(度分秒 / 100)) - (d1 * 100))
        s1 = ((度分秒 - (d1 * 10000)) - (m1 * 100))
        ラジアン = ((d1 + ((m1 + (s1 / 60)) / 60)) * Rad)
    End Sub

    '==============================================================================
    '= 機能　：rad2ddmmssから度分秒変換                                           =
    '= 引数　：double ラジアン                                                    =
    '=       ：double 度分秒                                                   =
    '= 戻り値：doblue 度分秒                                                     =
    '==============================================================================
    Private Sub ラジアンto度分秒換算(ByVal ラジアン As Double, ByRef 度分秒 As Double)
        ' Packs an angle in radians into DDDMMSS.sss as whole degrees×10000 + whole minutes×100 +
        ' seconds with fraction; e.g. 35.5° gives 35, 30, 0 and packs to 353000. The absolute
        ' value is taken first, so the output carries no sign.
        Dim Deg As Double
        Dim d As Double
        Dim m As Double
        Dim s As Double
        Deg = (180 / Math.PI)
        ラジアン = Math.Abs(ラジアン)
        ラジアン = (ラジアン * Deg)
        d = (Math.Floor(ラジアン))
        ラジアン = ((ラジアン - d) * 60)
        m = (Math.Floor(ラジアン))
        s = ((ラジアン - m) * 60)
        度分秒 = ((d * 10000) + (m * 100) + s)
    End Sub

    '座標変換処理に関するもの
    '度分表示を度分秒表示に変換する
    Public Sub dofunTOdofunbyou(ByVal LatDofun As Double, _
                                ByVal LongDofun As Double, _
                                ByRef LatDofunbyou As Double, _
                                ByRef LongDofunbyou As Double)
        '緯度の計算 
        Dim lat_d As Integer
        ' Reads the input as DD.MMmmm (degrees before the point, minutes in the first two
        ' decimals) and rebuilds it as DDMMSS by string concatenation. E.g. 35.3045 gives d = 35,
        ' m = 30, and fraction 0.45 becomes 27 seconds, so the text "353027" yields 353027.
        lat_d = CInt(Math.Truncate(LatDofun))
        Dim lat_m As Integer
        ' Minutes and seconds use Abs, so only the degree part keeps a negative sign.
        lat_m = CInt(Math.Abs(Math.Truncate(LatDofun * 100) - (lat_d * 100)))
        Dim lat_s As Double
        lat_s = Math.Abs(LatDofun * 100 - Math.Truncate(LatDofun * 100))
        ' The "00" formats pad minutes and seconds to two digits so the digits line up; a
        ' three-digit degree such as 135 prints as "135", giving 1353027 for 135.3045.
        LatDofunbyou = CDbl(Format(lat_d, "00") & Format(lat_m, "00") & Format((lat_s * CDbl(60)), "00.####################"))
        '経度の計算
        Dim long_d As Integer
        ' Longitude repeats the same steps independently of latitude.
        long_d = CInt(Math.Truncate(LongDofun))
        Dim long_m As Integer
        long_m = CInt(Math.Abs(Math.Truncate(LongDofun * 100) - (long_d * 100)))
        Dim long_s As Double
        long_s = Math.Abs(LongDofun * 100 - Math.Truncate(LongDofun * 100))
        LongDofunbyou = (CDbl(Format(long_d, "00") & Format(long_m, "00") & Format((long_s * CDbl(60)), "00.####################")))
    End Sub


    '緯度経度の変換処理に関するもの
    '度分表示を度表示に変換する
    Public Sub dofunTOdo(ByVal LatDofun As Double, _
                                ByVal LongDofun As Double, _
                                ByRef LatDo As Double, _
                                ByRef LongDo As Double)

        ' Both values go through myFnc.ConvertDegreesIrregularToRegular, so that method decides
        ' the conversion.
        LatDo = myFnc.ConvertDegreesIrregularToRegular(LatDofun)
        LongDo = myFnc.ConvertDegreesIrregularToRegular(LongDofun)
    End Sub

    '度分秒表示を度表示に変換する
    Public Sub DofunbyouTOdo(ByVal LatDofunbyou As Double, _
                              ByVal LongDofunbyou As Double, _
                              ByRef LatDo As Double, _
                              ByRef LongDo As Double)
        Dim Lat_d As Integer
        Dim Lat_m As Integer
        Dim Lat_s As Double
        ' Splits packed DDMMSS by integer division and turns it into decimal degrees; e.g. 353027
        ' gives 35, 30, 27, and 35 + (30 + 27/60)/60 = 35.5075.
        Lat_d = CInt(Math.Truncate(LatDofunbyou / 10000))
        Lat_m = CInt(Math.Truncate(LatDofunbyou / 100) - (Lat_d * 100))
        Lat_s = CDbl(LatDofunbyou - (Lat_d * 10000) - (Lat_m * 100))
        LatDo = ((Lat_d + ((Lat_m + (Lat_s / 60)) / 60)))

        Dim Long_d As Integer
        Dim Long_m As Integer
        Dim Long_s As Double
        ' Same split for longitude, e.g. 1353027 gives 135.5075.
        Long_d = CInt(Math.Truncate(LongDofunbyou / 10000))
        Long_m = CInt(Math.Truncate(LongDofunbyou / 100) - (Long_d * 100))
        Long_s = CDbl(LongDofunbyou - (Long_d * 10000) - (Long_m * 100))
        LongDo = ((Long_d + ((Long_m + (Long_s / 60)) / 60)))
    End Sub

    '度表示を度分秒変換する
    Public Sub DoToDofunbyou(ByVal LatDo As Double, _
                              ByVal LongDo As Double, _
                              ByRef LatDofunbyou As Double, _
                              ByRef LongDofunbyou As Double)
        Dim Lat_d As Integer
        Dim Lat_m As Integer
        Dim Lat_s As Double
        ' Reverse of DofunbyouTOdo: 35.5075 gives d = 35, m = Truncate(30.45) = 30 and s =
        ' (35.5075 − 35 − 0.5)·3600 = 27, packed to 353027; seconds keep their fraction.
        Lat_d = CInt(Math.Truncate(LatDo))
        Lat_m = CInt(Math.Truncate((LatDo - Lat_d) * 60))
        Lat_s = (LatDo - Lat_d - (Lat_m / 60)) * 3600
        LatDofunbyou = CDbl((Lat_d * 10000) + (Lat_m * 100) + Lat_s)

        Dim Long_d As Integer
        Dim Long_m As Integer
        Dim Long_s As Double
        ' Longitude uses the same steps, e.g. 135.5075 gives 1353027.
        Long_d = CInt(Math.Truncate(LongDo))
        Long_m = CInt(Math.Truncate((LongDo - Long_d) * 60))
        Long_s = (LongDo - Long_d - (Long_m / 60)) * 3600
        LongDofunbyou = CDbl((Long_d * 10000) + (Long_m * 100) + Long_s)
    End Sub

    '度分秒表示を度分表示に変換する
    Public Sub DofunbyouToDofun(ByVal LatDofunbyou As Double, _
                              ByVal LongDofunbyou As Double, _
                              ByRef LatDofun As Double, _
                              ByRef LongDofun As Double)
        Dim Lat_d As Integer
        Dim Lat_fun As Integer
        Dim lat_s As Double
        ' Turns packed DDMMSS into DD.MMmmm, the form dofunTOdofunbyou reads: 353027 gives 35, 30,
        ' 27, and 35 + (30 + 27/60)/100 = 35.3045.
        Lat_d = CInt(Math.Truncate(LatDofunbyou / 10000))
        Lat_fun = CInt(Math.Truncate((LatDofunbyou - (Lat_d * 10000)) / 100))
        lat_s = CDbl(LatDofunbyou - (Lat_d * 10000) - (Lat_fun * 100))
        ' Dividing minutes by 100 rather than 60 keeps them as decimal digits instead of a
        ' fraction of a degree.
        LatDofun = CDbl((Lat_d + ((Lat_fun + (lat_s / 60)) / 100)))

        Dim Long_d As Integer
        Dim Long_fun As Integer
        Dim Long_s As Double
        Long_d = CInt(Math.Truncate(LongDofunbyou / 10000))
        Long_fun = CInt(Math.Truncate((LongDofunbyou - (Long_d * 10000)) / 100))
        Long_s = CDbl(LongDofunbyou - (Long_d * 10000) - (Long_fun * 100))
        LongDofun = CDbl((Long_d + ((Long_fun + (Long_s / 60)) / 100)))
    End Sub

    '度表示を度分表示に変換する
    Public Sub doTOdofun(ByVal LatDo As Double, _
                              ByVal LongDo As Double, _
                              ByRef LatDofun As Double, _
                              ByRef LongDofun As Double)
        Dim LatDofunbyou As Double
        Dim LongDofunbyou As Double
        ' Goes through packed DDMMSS as an intermediate step, e.g. 35.5075 → 353027 → 35.3045.
        Call DoToDofunbyou(LatDo, LongDo, LatDofunbyou, LongDofunbyou)
        Call DofunbyouToDofun(LatDofunbyou, LongDofunbyou, LatDofun, LongDofun)
    End Sub
End Module
