' Navigation helpers in which positions are written as packed degrees.minutes, so 35.30 means
' 35°30'. Each calculation converts its inputs to decimal degrees with TrueDegrees, works in
' decimal, and converts back with HnskDegrees. Dead-reckoning and rhumb-line course and distance
' use Mercator meridional parts. hfLagrange supplies optional correction factors for these
' calculations. The module also holds oil-cargo unit conversions and a vector-to-direction helper.
Option Explicit On
Public Module HFfunctions
    ''' <summary>
    ''' Degree multiplies radians to give degrees, and Radian multiplies degrees to give radians.
    ''' </summary>
    Public Degree As Double = 180 / Math.PI
    Public Radian As Double = Math.PI / 180

    ''' <summary>
    ''' Converts decimal degrees to the D.MM form: the fraction is turned into minutes over 100. For
    ''' example, 35.5 becomes 35 + 0.5 × 0.6 = 35.30. A negative value is converted by magnitude and
    ''' the sign is restored.
    ''' </summary>
    Public Function HnskDegrees(ByVal Dosuu As Double) As Double
        If Dosuu > 0 Then
            HnskDegrees = Int(Dosuu) + (Dosuu - Int(Dosuu)) * 0.6
        Else
            HnskDegrees = -(Int(Math.Abs(Dosuu)) + (Math.Abs(Dosuu) - Int(Math.Abs(Dosuu))) * 0.6)
        End If
    End Function

    ''' <summary>
    ''' Inverse of HnskDegrees: 35.30 becomes 35 + 0.30 / 0.6 = 35.5. The value is passed ByRef but
    ''' is not changed.
    ''' </summary>
    Public Function TrueDegrees(ByRef Dosuu As Double) As Double
        If Dosuu > 0 Then
            TrueDegrees = Int(Dosuu) + (Dosuu - Int(Dosuu)) / 0.6
        Else
            TrueDegrees = -(Int(Math.Abs(Dosuu)) + (Math.Abs(Dosuu) - Int(Math.Abs(Dosuu))) / 0.6)
        End If
    End Function


    ''' <summary>
    ''' Adds angles in D.MM form: each value is made decimal, the values are summed, and the sum is
    ''' packed again. HnskPlus(10.45, 0.30) gives 10.75 + 0.5 = 11.25, which becomes 11.15.
    ''' </summary>
    Public Function HnskPlus(ByVal ParamArray HnskSuuti() As Object) As Double
        HnskPlus = 0
        Dim index As Object = ""
        For Each index In HnskSuuti

            Dim arc As Double
            ' The Object item is copied into a Double because TrueDegrees takes a ByRef Double.
            arc = index
            Dim tmp As Double = TrueDegrees(arc)
            index = arc
            index = tmp
            HnskPlus = HnskPlus + index

        Next
        HnskPlus = HnskDegrees(HnskPlus)
    End Function


    ''' <summary>
    ''' Arrival latitude in D.MM from a start latitude in D.MM, a course in decimal degrees and a
    ''' distance in miles. One mile is one minute of latitude, so a course of 0 and a distance of 60
    ''' add 1°. A distance of zero or less returns Lat unchanged.
    ''' </summary>
    Public Function DRlat1(ByRef Lat As Double, ByRef Co As Double, ByRef Dist As Double, Optional ByRef OneMile1852 As Boolean = False) As Double
        If Dist <= 0 Then
            DRlat1 = Lat
        Else
            DRlat1 = CDbl(Dist / 60 * Math.Cos(Co * Radian))
            If OneMile1852 = True Then
                ' Divides by a factor interpolated from the table at |2·Lat + change| / 2.05.
                DRlat1 /= hfLagrange((Math.Abs(Lat * 2 + DRlat1) / 2.05), 0, 0.99509, 20, 0.99627, 40, 0.99924, 65, 1.00335, 90, 1.00518)
            End If
            DRlat1 = HnskDegrees(TrueDegrees(Lat) + DRlat1)
        End If
    End Function

    ''' <summary>
    ''' Arrival longitude in D.MM. Due east or west uses parallel sailing. Any other course uses the
    ''' difference in meridional parts times tan(course). The sum is wrapped into ±180 before
    ''' packing.
    ''' </summary>
    Public Function DRlong1(ByRef Lat As Double, ByRef Longi As Double, ByRef Co As Double, ByRef Dist As Double, Optional ByRef OneMile1852m As Boolean = False) As Double
        If Dist <= 0 Then
            DRlong1 = Longi
        Else
            Dim DRlong As Double

            ' Exact 90 and 270 are handled apart, because tan(course) in the Mercator branch grows
            ' without bound there. At latitude 60°, 30 miles east gives 30 / 0.5 / 60 = 1°.
            If Co = 90 Then         '東の時
                DRlong = Dist / Math.Cos(TrueDegrees(Lat) * Radian) / 60
                If OneMile1852m = True Then
                    DRlong /= hfLagrange(Math.Abs(Lat), 0, 1.00178, 30, 1.00263, 60, 1.00432, 90, 1.00513)
                End If
            ElseIf Co = 270 Then        '西の時
                DRlong = -Dist / Math.Cos(TrueDegrees(Lat) * Radian) / 60
                If OneMile1852m = True Then
                    DRlong /= hfLagrange(Math.Abs(Lat), 0, 1.00178, 30, 1.00263, 60, 1.00432, 90, 1.00513)
                End If

            Else
                Dim DRlat2 As Double
                Dim Ll2, Ll3, Cox As Double
                DRlat2 = DRlat1(Lat, Co, Dist, OneMile1852m)      '到着緯度
                Cox = TrueDegrees(DRlat2) * Radian
                ' Meridional parts in minutes: 7915.7·log10(tan(45° + φ/2)) − 23.1·sin φ. Ll3 is
                ' the change between the start and arrival latitudes.
                Ll2 = 7915.7 * Log10(Math.Tan(Math.PI / 4 + TrueDegrees(Lat) * Radian / 2)) - 23.1 * Math.Sin(TrueDegrees(Lat) * Radian)
                Ll3 = 7915.7 * Log10(Math.Tan(Math.PI / 4 + Cox / 2)) - 23.1 * Math.Sin(Cox) - Ll2
                DRlong = Math.Tan(Co * Radian) * Ll3 / 60
            End If

            DRlong1 = TrueDegrees(Longi) + DRlong
            Select Case DRlong1
                Case Is > 180
                    DRlong1 = HnskDegrees(DRlong1 - 360)
                Case Is < -180
                    DRlong1 = HnskDegrees(DRlong1 + 360)
                Case Else
                    DRlong1 = HnskDegrees(DRlong1)
            End Select
        End If

    End Function

    ''' <summary>
    ''' Rhumb-line course in degrees, from 0 to under 360, clockwise from north. Positions are given
    ''' in D.MM. The longitude difference is folded into ±180 so the shorter way round is used.
    ''' </summary>
    Public Function Course(ByRef Lat1 As Double, ByRef Long1 As Double, ByRef Lat2 As Double, ByRef Long2 As Double) As Double
        Dim DRlong, Ll, Ll2 As Double
        Course = 0
        DRlong = TrueDegrees(Long2) - TrueDegrees(Long1)

        If DRlong > 180 Then
            DRlong -= 360
        End If
        If DRlong < -180 Then
            DRlong += 360
        End If
        Ll = 7915.7 * Log10(Math.Tan(Math.PI / 4 + TrueDegrees(Lat1) * Radian / 2)) - 23.1 * Math.Sin(TrueDegrees(Lat1) * Radian)
        Ll2 = 7915.7 * Log10(Math.Tan(Math.PI / 4 + TrueDegrees(Lat2) * Radian / 2)) - 23.1 * Math.Sin(TrueDegrees(Lat2) * Radian) - Ll

        ' Zero meridional difference means the same latitude. In that case the course is 0 for the
        ' same point, otherwise 90 or 270 as LongFor decides.
        Select Case Math.Abs(Ll2)

            Case 0
                Select Case Math.Abs(DRlong)
                    Case 0
                        Course = 0
                    Case Is > 0
                        If LongFor(Long1, Long2) = "East" Then
                            Course = 90
                        Else
                            Course = 270
                        End If
                End Select

            Case Is > 0
                ' hfAtan2 takes the meridional difference as its first argument and dlong in
                ' minutes as its second, giving the angle from north. From (0,0) to (1°N,1°E):
                ' about atan(60 / 59.6), which is roughly 45.2°.
                Course = Degrees((hfAtan2(Ll2, DRlong * 60)))
                If Course < 0.0 Then
                    Course += 360.0
                End If

        End Select

        Course = Course
    End Function


    ''' <summary>
    ''' Rhumb-line distance in miles: the latitude change divided by cos(course), times 60.
    ''' TrueDistRequest applies the interpolated correction factors.
    ''' </summary>
    Public Function Distance(ByRef Lat1 As Double, ByRef Long1 As Double, ByRef Lat2 As Double, ByRef Long2 As Double, Optional ByRef TrueDistRequest As Boolean = False) As Double

        Dim tmp As Double
        Dim DiffLat As Double
        Dim Co As Double
        '緯度経度計算
        DiffLat = TrueDegrees(Lat2) - TrueDegrees(Lat1)
        '真距離の場合補正
        If TrueDistRequest = True Then
            DiffLat *= hfLagrange((Math.Abs(Lat1 + Lat2) / 2.05), 0, 0.99509, 20, 0.99627, 40, 0.99924, 65, 1.00335, 90, 1.00518)
        End If

        ' On a near-constant latitude, cos(course) is near zero, so departure is used instead. At
        ' 60° with a 2° longitude difference, this gives 0.5 × 2 × 60 = 60 miles.
        If Math.Abs(DiffLat) < 0.000000001 Then
            tmp = Math.Abs(TrueDegrees(Long2) - TrueDegrees(Long1))
            If tmp > 180.0 Then
                tmp = 360.0 - tmp
            End If
            Distance = Math.Abs(Math.Cos(Radians(TrueDegrees(Lat1))) * tmp * 60)
            If TrueDistRequest = True Then
                Distance *= hfLagrange((Math.Abs(Lat1)), 0, 1.00178, 30, 1.00263, 60, 1.00432, 90, 1.00518)
            End If
        Else
            Co = Radians(Course(Lat1, Long1, Lat2, Long2))
            Distance = Math.Abs(DiffLat / Math.Cos(Co)) * 60
        End If
    End Function


    Public Function Bbls2M3(ByRef Bbls As Double) As Double
        Return Bbls * 0.1589873
    End Function

    Public Function M32Bbls(ByRef M3 As Double) As Double
        Return M3 * 6.28978
    End Function

    Public Function Mt2Lt(ByRef MT As Double) As Double
        Return MT * 0.9842064
    End Function

    Public Function Lt2Mt(ByRef Lt As Double) As Double
        Return Lt / 0.9842064
    End Function

    Public Function SG2API(ByRef Sg As Double) As Double
        ' A zero gravity is replaced to avoid dividing by zero. Because Sg is ByRef, the caller's
        ' variable also changes.
        If Sg = 0 Then Sg = 0.0000000000000001
        Return (141.360198 / Sg) - 131.5
    End Function

    Public Function API2SG(ByRef API As Double) As Double
        Return 141.360198 / (API + 131.5)
    End Function

    Public Function tempC2F(ByRef C As Double) As Double
        Return C * 9.0 / 5.0 + 32.0
    End Function

    Public Function tempF2C(ByRef F As Double) As Double
        Return (F - 32.0) * 5.0 / 9.0
    End Function


    ''' <summary>
    ''' Lagrange polynomial through up to 14 (X, Y) pairs, evaluated at Required_X. Pairs are read
    ''' from the first onward and stop at the first pair that is not numeric; the "" defaults mark
    ''' an unused slot. Fewer than two pairs returns 0. Through (0,1) and (10,3) at x = 5, the
    ''' result is 1·(5−10)/(0−10) + 3·(5−0)/(10−0) = 2.
    ''' </summary>
    Public Function hfLagrange(ByVal Required_X, ByVal X01, ByVal Y01, ByVal X02, ByVal Y02, Optional ByVal X03 = "", Optional ByVal Y03 = "", Optional X04 = "", Optional Y04 = "", Optional X05 = "", Optional Y05 = "", Optional X06 = "", Optional Y06 = "", Optional X07 = "", Optional Y07 = "", Optional X08 = "", Optional Y08 = "", Optional X09 = "", Optional Y09 = "", Optional X10 = "", Optional Y10 = "", Optional X11 = "", Optional Y11 = "", Optional X12 = "", Optional Y12 = "", Optional X13 = "", Optional Y13 = "", Optional X14 = "", Optional Y14 = "")
        hfLagrange = 0
        Dim L As Integer
        Dim i, j As Integer
        Dim k As Double
        Dim X(14) As Object
        Dim Y(14) As Object
        X(14) = X14
        Y(14) = Y14
        X(13) = X13
        Y(13) = Y13
        X(12) = X12
        Y(12) = Y12
        X(11) = X11
        Y(11) = Y11
        X(10) = X10
        Y(10) = Y10
        X(9) = X09
        Y(9) = Y09
        X(8) = X08
        Y(8) = Y08
        X(7) = X07
        Y(7) = Y07
        X(6) = X06
        Y(6) = Y06
        X(5) = X05
        Y(5) = Y05
        X(4) = X04
        Y(4) = Y04
        X(3) = X03
        Y(3) = Y03
        X(2) = X02
        Y(2) = Y02
        X(1) = X01
        Y(1) = Y01

        For L = 1 To 14
            If IsNumeric(Y(L)) = True And IsNumeric(X(L)) = True Then
                i += 1
            Else
                Exit For
            End If
        Next

        If i >= 2 Then

            For L = 1 To i
                k = 1
                For j = 1 To i
                    ' Skips the term where j equals L, whose denominator would be zero. If that
                    ' skip passes i, the loop exits.
                    If j = L Then j += 1
                    If j > i Then Exit For
                    k = k * (Required_X - X(j)) / (X(L) - X(j))
                Next
                hfLagrange = hfLagrange + k * Y(L)
            Next
        End If
    End Function

    ''' <summary>
    ''' Four-quadrant arctangent of Y/X, returned in radians in the range −π to π. X equal to 0 is
    ''' nudged to 1e-11 first, so Y &gt; 0 gives about π/2 and Y &lt; 0 about −π/2.
    ''' </summary>
    Private Function hfAtan2(ByVal X As Double, ByVal Y As Double) As Double
        ' 0 / 0 エラーを避ける為
        hfAtan2 = 0

        If X = 0.0 Then
            X = 0.00000000001
        End If

        Dim TANGENT_RESULT As Double = Math.Atan(Y / X)

        Select Case X
            Case Is > 0.0
                If Y = 0.0 Then
                    hfAtan2 = 0.0
                Else
                    hfAtan2 = TANGENT_RESULT
                End If
            Case 0.0
                Select Case Y
                    Case Is > 0.0
                        hfAtan2 = Math.PI / 2
                    Case 0.0
                        hfAtan2 = 0.0
                    Case Is < 0.0
                        hfAtan2 = -(Math.PI / 2)
                End Select
            Case Is < 0.0
                Select Case Y
                    Case Is > 0.0
                        hfAtan2 = TANGENT_RESULT + Math.PI
                    Case 0.0
                        hfAtan2 = Math.PI
                    Case Is < 0.0
                        hfAtan2 = TANGENT_RESULT - Math.PI
                End Select
        End Select

        hfAtan2 = hfAtan2
    End Function

    ''' <summary>
    ''' "East" when the shorter longitude change from Long1 to Long2 is positive. Equal longitudes,
    ''' or a difference of exactly 180, leave DRlong at 0 and give "West".
    ''' </summary>
    Public Function LongFor(ByVal Long1 As Double, ByVal Long2 As Double) As String
        Dim DRlong As Double
        Dim Ls, Ls2, DiffAbs As Double

        Ls = TrueDegrees(Long1)
        Ls2 = TrueDegrees(Long2)
        DiffAbs = Math.Abs(Ls2 - Ls)
        If DiffAbs < 180 Then
            DRlong = Ls2 - Ls
        ElseIf DiffAbs > 180 Then
            If (Ls2 - Ls > 180) Then
                DRlong = Ls2 - Ls - 360
            Else
                DRlong = Ls2 - Ls + 360
            End If
        End If
        If DRlong > 0 Then
            LongFor = "East"
        Else
            LongFor = "West"
        End If

    End Function

    Public Function Radians(ByVal degree As Double) As Double
        Return degree / 180 * Math.PI
    End Function

    Private Function Log10(ByVal Suuti As Double) As Double
        Return Math.Log(Suuti) / Math.Log(10)
    End Function

    Private Function Degrees(ByVal Radian As Double) As Double
        Return Radian / Math.PI * 180
    End Function

    ''' <summary>
    ''' Direction in degrees, clockwise from north, of a vector with east part VE and north part VN.
    ''' VE = 1 and VN = −1 give atan(−1) = −45, plus 180, which is 135. The intermediate angles are
    ''' held as Single.
    ''' </summary>
    Public Function Fun_Ryuukou(ByVal VE As Double, ByVal VN As Double) As Double
        On Error Resume Next
        Dim Tmp_Y As Single
        If VE <> 0 And VN <> 0 Then
            Tmp_Y = Math.Atan(VE / VN)
            Dim Ang As Single
            Ang = Degree * Tmp_Y
            If VN > 0 And VE > 0 Then
                Fun_Ryuukou = Ang
            ElseIf VN < 0 Then
                Fun_Ryuukou = Ang + 180
            ElseIf VN > 0 And VE < 0 Then
                Fun_Ryuukou = Ang + 360
            End If
        ElseIf VE = 0 Then
            ' A pure north-south vector, or a zero vector, gives 0 or 180 directly, which avoids
            ' dividing by zero.
            If VN >= 0 Then
                Fun_Ryuukou = 0
            ElseIf VN < 0 Then
                Fun_Ryuukou = 180
            End If
        ElseIf VN = 0 Then
            If VE >= 0 Then
                Fun_Ryuukou = 90
            ElseIf VE < 0 Then
                Fun_Ryuukou = 270
            End If
        End If

    End Function
End Module
