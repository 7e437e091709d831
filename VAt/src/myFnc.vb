Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json

''' <summary>
''' 共通関数。緯度経度はすべて度分表記（35°30.12' なら 35.3012、以下「度分」）で受け渡し、
''' 距離はマイル（1852 m）で返す。航法の計算は PD0decord.HFfunctions に任せる。
''' </summary>
Public Module myFnc

#Region "航法（緯度経度・距離・方位）"

    ''' <summary>2点間の距離[マイル]。oneMile1852 で緯度表による真距離補正をかける。</summary>
    Public Function GetDistance(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double, Optional ByVal oneMile1852 As Boolean = True) As Double
        ' Identical to CalcDistance except that oneMile1852 is optional here and defaults to True,
        ' so a call without the flag applies the correction.
        Return PD0decord.HFfunctions.Distance(lat1, lon1, lat2, lon2, oneMile1852)
    End Function

    ''' <summary>2点間の距離[マイル]。GetDistance と同じ。</summary>
    Public Function CalcDistance(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double, ByVal oneMile1852 As Boolean) As Double
        ' Same result as GetDistance, but the caller must always state oneMile1852 because it has
        ' no default.
        Return PD0decord.HFfunctions.Distance(lat1, lon1, lat2, lon2, oneMile1852)
    End Function

    ''' <summary>点1から点2への針路[度]（北から時計回り 0～360）。</summary>
    Public Function Course(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        Return PD0decord.HFfunctions.Course(lat1, lon1, lat2, lon2)
    End Function

    ''' <summary>推測航法の到着緯度（度分）。co は針路[度]、dist は距離[マイル]。</summary>
    Public Function DRlat1(ByVal lat As Double, ByVal co As Double, ByVal dist As Double, Optional ByVal oneMile1852 As Boolean = False) As Double
        ' The dead-reckoning helpers default oneMile1852 to False, unlike GetDistance, so code
        ' that mixes them must pass the flag explicitly to keep the two consistent.
        Return PD0decord.HFfunctions.DRlat1(lat, co, dist, oneMile1852)
    End Function

    ''' <summary>推測航法の到着経度（度分）。</summary>
    Public Function DRlong1(ByVal lat As Double, ByVal lon As Double, ByVal co As Double, ByVal dist As Double, Optional ByVal oneMile1852 As Boolean = False) As Double
        ' Takes the starting latitude as well as longitude because the longitude change for a
        ' given distance depends on latitude. The flag defaults to False here too.
        Return PD0decord.HFfunctions.DRlong1(lat, lon, co, dist, oneMile1852)
    End Function

    ''' <summary>度分表記を度表記に変換する（35.30 → 35.5）。</summary>
    Public Function ConvertDegreesIrregularToRegular(ByVal degrees As Double) As Double
        Return PD0decord.HFfunctions.TrueDegrees(degrees)
    End Function

    ''' <summary>度表記を度分表記に変換する（35.5 → 35.30）。</summary>
    Public Function ConvertDegreesRegularToIrregular(ByVal degrees As Double) As Double
        Return PD0decord.HFfunctions.HnskDegrees(degrees)
    End Function

    ''' <summary>東成分・北成分から流向[度]（北から時計回り）を求める。</summary>
    Public Function Fun_Ryuukou(ByVal vE As Double, ByVal vN As Double) As Double
        ' The east component comes first and the north component second. GetBTCourse relies on
        ' this order when it passes X as east and Y as north.
        Return PD0decord.HFfunctions.Fun_Ryuukou(vE, vN)
    End Function

    ''' <summary>方位 dir を offset 度回して 0～360 未満に収める。</summary>
    Public Function Fun_HouiRotate(ByVal dir As Double, ByVal offset As Double) As Single
        ' VB Mod keeps the sign of the dividend, so a negative sum needs the extra 360. For
        ' example, dir 10 and offset -30 gives -20, which becomes 340, while 350 + 20 = 370 Mod
        ' 360 gives 10.
        Dim houi As Double = (dir + offset) Mod 360.0
        If houi < 0 Then houi += 360.0
        Return CSng(houi)
    End Function

    ''' <summary>
    ''' BT 船速の方向から GGA 船速の方向までの角度[度]（-180 より大きく 180 以下）。
    ''' どちらかが欠測（9999）なら 0。
    ''' </summary>
    Public Function Fun_Henkaku(ByVal btE As Double, ByVal btN As Double, ByVal ggaE As Double, ByVal ggaN As Double) As Single
        ' The test is on the absolute value, so -9999 also counts as missing in any of the four
        ' components.
        If Math.Abs(btE) >= BAD_DATA_9999 OrElse Math.Abs(btN) >= BAD_DATA_9999 OrElse Math.Abs(ggaE) >= BAD_DATA_9999 OrElse Math.Abs(ggaN) >= BAD_DATA_9999 Then Return 0
        ' Each direction is in 0 to 360, so the raw difference lies between -360 and 360 and is
        ' wrapped once. For example, GGA 10 and BT 350 gives -340, which becomes +20. An exact
        ' -180 becomes 180, and an exact 180 stays 180.
        Dim diff As Double = Fun_Ryuukou(ggaE, ggaN) - Fun_Ryuukou(btE, btN)
        If diff <= -180 Then
            diff += 360
        ElseIf 180 < diff Then
            diff -= 360
        End If
        Return CSng(diff)
    End Function

    ''' <summary>
    ''' 2点の緯度経度（度分）と経過時間[秒]から GPS 船速の北成分[cm/s]を求める。
    ''' </summary>
    Public Function calc_GPSvel_N(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double, ByVal dt As Double) As Double
        Return CalcGpsVelocity(lat1, lon1, lat2, lon2, dt, True)
    End Function

    ''' <summary>GPS 船速の東成分[cm/s]。</summary>
    Public Function calc_GPSvel_E(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double, ByVal dt As Double) As Double
        Return CalcGpsVelocity(lat1, lon1, lat2, lon2, dt, False)
    End Function

    ''' <summary>
    ''' Shared by calc_GPSvel_N and calc_GPSvel_E, which differ only in isNorth. The course is
    ''' measured clockwise from north, so cosine gives the north component and sine gives the east
    ''' component. For example, 0.01 mile due east (course 90) in 10 s gives 0.01 × 1852 × 100 / 10
    ''' = 185.2 cm/s east and about 0 north.
    ''' </summary>
    Private Function CalcGpsVelocity(lat1 As Double, lon1 As Double, lat2 As Double, lon2 As Double, dt As Double, isNorth As Boolean) As Double
        ' A zero or negative interval returns 0 instead of dividing by it.
        If dt <= 0 Then Return 0
        ' Distance comes back in miles and is always computed with the 1852 m correction.
        ' Multiplying by 1852 and then by 100 turns it into centimetres.
        Dim dist As Double = GetDistance(lat1, lon1, lat2, lon2, True) * 1852.0 * 100.0
        ' Identical positions return 0 before Course is ever asked for a bearing between two equal
        ' points.
        If dist = 0 Then Return 0
        Dim crs As Double = Course(lat1, lon1, lat2, lon2) * Math.PI / 180.0
        If isNorth Then
            Return dist * Math.Cos(crs) / dt
        Else
            Return dist * Math.Sin(crs) / dt
        End If
    End Function

    ''' <summary>描画座標（XY）上の2点間の距離。</summary>
    Public Function GetBTDistance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
    End Function

    ''' <summary>描画座標（XY、Y は北向き）上で点1から点2への方位[度]。</summary>
    Public Function GetBTCourse(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Single
        ' The X difference is passed as east and the Y difference as north. The bearing is
        ' therefore clockwise from +Y, so screen coordinates with Y pointing down must be flipped
        ' by the caller first.
        Return CSng(Fun_Ryuukou(x2 - x1, y2 - y1))
    End Function

    ''' <summary>
    ''' 座標ロック中、または緯度経度が座標として使えない（欠測 9999、範囲外、幅 0）ときに True を返す。
    ''' True のとき呼出し側は緯度経度の表示を書き換えない。
    ''' </summary>
    Public Function checkFragZahyoRock(ByVal latSW As Double, ByVal lngSW As Double, ByVal latNE As Double, ByVal lngNE As Double) As Boolean
        ' Any NaN, infinity or value of magnitude 9999 or more among the four corners means the
        ' box is unusable.
        For Each v As Double In New Double() {latSW, lngSW, latNE, lngNE}
            If Double.IsNaN(v) OrElse Double.IsInfinity(v) OrElse Math.Abs(v) >= BAD_DATA_9999 Then Return True
        Next
        ' Latitudes beyond ±90 or longitudes beyond ±180 are rejected. The test is on magnitude
        ' only, so the SW/NE order itself is not checked.
        If Math.Abs(latSW) > 90 OrElse Math.Abs(latNE) > 90 OrElse Math.Abs(lngSW) > 180 OrElse Math.Abs(lngNE) > 180 Then Return True
        ' A box with zero height or zero width would make ConvertLatLngToPoint divide by zero, so
        ' it is treated like missing data.
        If latSW = latNE OrElse lngSW = lngNE Then Return True

        ' This reads the main form's controls directly, so the result depends on UI state as well
        ' as on the arguments. The lock keeps the display only when the SW latitude box already
        ' holds a number.
        If _MainForm.CheckBox_ZahyoRock.Checked Then
            ' ロックされた座標が表示されていれば、それを保つ
            Dim shown As Double
            ' The text is parsed with the current culture. An unparsable entry, 9999 or 0 counts
            ' as nothing shown, so the function returns False and the caller rewrites the
            ' coordinates despite the lock.
            If Double.TryParse(_MainForm.TextBoxLatSW.Text, shown) AndAlso shown <> BAD_DATA_9999 AndAlso shown <> 0 Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' 緯度経度を、右上・左下の緯度経度で囲まれた width×height の画像上の座標に変換する。
    ''' </summary>
    Public Function ConvertLatLngToPoint(ByVal lat As Double, ByVal lng As Double, ByVal width As Integer, ByVal height As Integer,
                                         ByVal upRightLat As Double, ByVal dwLeftLat As Double, ByVal dwLeftLng As Double, ByVal upRightLng As Double) As Point
        ' Both spans take upper-right minus lower-left, so X grows eastward and Y grows downward
        ' from the top (north) edge of the image.
        Dim spanLat As Double = upRightLat - dwLeftLat
        Dim spanLng As Double = upRightLng - dwLeftLng
        ' A flat box returns the origin instead of dividing by zero.
        If spanLat = 0 OrElse spanLng = 0 Then Return New Point(0, 0)
        Dim x As Double = (lng - dwLeftLng) / spanLng * width
        ' For example, with a box from 35.00 to 35.10 and height 100, a latitude of 35.02 gives
        ' (35.10 - 35.02) / 0.10 × 100 = 80. Points outside the box are not clamped and can give
        ' negative coordinates or coordinates beyond width and height.
        Dim y As Double = (upRightLat - lat) / spanLat * height
        Return New Point(CInt(Math.Round(x)), CInt(Math.Round(y)))
    End Function

    ''' <summary>
    ''' 測線の GPS 位置（度分）をアンサンブル順に並べたリスト。
    ''' </summary>
    Public Function GetGGALatitudeLongitudeList() As List(Of LatiudeLongitudeInfoClass)
        ' Latitudes and longitudes are paired by index. If either array is missing the list is
        ' empty, and if the lengths differ the extra entries of the longer one are dropped.
        Dim result As New List(Of LatiudeLongitudeInfoClass)
        Dim lats As Double() = ClassGetData.GetLat()
        Dim logs As Double() = ClassGetData.GetLog()
        If lats Is Nothing OrElse logs Is Nothing Then Return result
        For i As Integer = 0 To Math.Min(lats.Length, logs.Length) - 1
            Dim item As New LatiudeLongitudeInfoClass
            item.Latitude = lats(i)
            item.Longitude = logs(i)
            result.Add(item)
        Next
        Return result
    End Function

#End Region

#Region "回転・座標計算"

    ''' <summary>点(x, y)を中心(cx, cy)のまわりに deg 度（Y 上向きの座標で反時計回り）回した X。</summary>
    Public Function CalcRotateMatrixFromX(ByVal x As Double, ByVal y As Double, ByVal deg As Double, Optional ByVal cx As Double = 0, Optional ByVal cy As Double = 0) As Single
        ' This is the standard rotation with Y pointing up. For example, (1, 0) turned 90 degrees
        ' about the origin becomes (0, 1).
        Dim r As Double = deg * Math.PI / 180.0
        Return CSng(cx + (x - cx) * Math.Cos(r) - (y - cy) * Math.Sin(r))
    End Function

    ''' <summary>点(x, y)を中心(cx, cy)のまわりに deg 度回した Y。</summary>
    Public Function CalcRotateMatrixFromY(ByVal x As Double, ByVal y As Double, ByVal deg As Double, Optional ByVal cx As Double = 0, Optional ByVal cy As Double = 0) As Single
        ' This uses the same matrix as CalcRotateMatrixFromX. Both must be given the same deg, cx
        ' and cy to describe one rotated point.
        Dim r As Double = deg * Math.PI / 180.0
        Return CSng(cy + (x - cx) * Math.Sin(r) + (y - cy) * Math.Cos(r))
    End Function

    ''' <summary>
    ''' 画面座標（Y 下向き）の点を中心(cx, cy)のまわりに、画面上で反時計回りに deg 度回した X。
    ''' </summary>
    Public Function CalcRotateMatrixFromX_byCenter(ByVal x As Double, ByVal y As Double, ByVal deg As Double, ByVal cx As Double, ByVal cy As Double) As Single
        ' The sine terms have the opposite signs of the Y-up version because screen Y grows
        ' downward. For example, (1, 0) turned 90 degrees about (0, 0) gives x = 0 and y = -1,
        ' which is straight up on screen and so counterclockwise as seen.
        Dim r As Double = deg * Math.PI / 180.0
        Return CSng(cx + (x - cx) * Math.Cos(r) + (y - cy) * Math.Sin(r))
    End Function

    ''' <summary>画面座標（Y 下向き）の点を回した Y。</summary>
    Public Function CalcRotateMatrixFromY_byCenter(ByVal x As Double, ByVal y As Double, ByVal deg As Double, ByVal cx As Double, ByVal cy As Double) As Single
        ' Pair this with CalcRotateMatrixFromX_byCenter using the same arguments. Mixing it with
        ' the Y-up pair gives a rotation in the wrong direction.
        Dim r As Double = deg * Math.PI / 180.0
        Return CSng(cy - (x - cx) * Math.Sin(r) + (y - cy) * Math.Cos(r))
    End Function

    ''' <summary>
    ''' 点(x, y, z)を X 軸まわりに pitchDeg、Y 軸まわりに rollDeg、Z 軸まわりに headingDeg の順に回す。
    ''' 呼出し側が符号を反転した姿勢角を渡すと、機器座標が地球座標（東、北、下）になる。
    ''' </summary>
    Public Sub calcXYZ(ByVal x As Double, ByVal y As Double, ByVal z As Double,
                       ByVal pitchDeg As Double, ByVal rollDeg As Double, ByVal headingDeg As Double,
                       ByRef rx As Double, ByRef ry As Double, ByRef rz As Double)
        ' The three rotations are applied in the fixed order X (pitch), then Y (roll), then Z
        ' (heading). Rotations do not commute, so reordering the steps below changes the result
        ' whenever more than one angle is nonzero.
        Dim p As Double = pitchDeg * Math.PI / 180.0
        Dim r As Double = rollDeg * Math.PI / 180.0
        Dim h As Double = headingDeg * Math.PI / 180.0

        'X軸回転
        Dim x1 As Double = x
        ' Rotation about X leaves x unchanged and turns y and z by the pitch angle.
        Dim y1 As Double = y * Math.Cos(p) - z * Math.Sin(p)
        Dim z1 As Double = y * Math.Sin(p) + z * Math.Cos(p)
        'Y軸回転
        Dim x2 As Double = x1 * Math.Cos(r) + z1 * Math.Sin(r)
        Dim y2 As Double = y1
        Dim z2 As Double = -x1 * Math.Sin(r) + z1 * Math.Cos(r)
        'Z軸回転
        rx = x2 * Math.Cos(h) - y2 * Math.Sin(h)
        ry = x2 * Math.Sin(h) + y2 * Math.Cos(h)
        rz = z2
    End Sub

    ''' <summary>
    ''' 傾いた鉛直ビームに入り込む水平流速を差し引いた鉛直流速。
    ''' Beam モードでは w を mm/s で受け取り、cm/s で返す。その他は w と同じ単位。
    ''' </summary>
    Public Function Fun_PitchRoll_Hosei(ByVal exMode As String, ByVal w As Double, ByVal pitch As Integer, ByVal roll As Integer, ByVal heading As Integer,
                                        ByVal velDir As Single, ByVal velMagni As Single) As Single
        Dim ww As Double = w
        ' The mode test is an exact, case-sensitive comparison with "Beam". Only then is w divided
        ' by 10, which is the mm/s to cm/s step.
        If exMode = "Beam" Then ww = w / 10.0
        ' The missing-value test runs after the unit conversion, so in Beam mode a raw w of 99990
        ' becomes 9999 and is rejected. A rejected value returns the 9999 marker itself.
        If Math.Abs(ww) >= BAD_DATA_9999 OrElse Math.Abs(velMagni) >= BAD_DATA_9999 Then Return BAD_DATA_9999

        ' rel is the current direction measured from the ship's heading. Its cosine takes the
        ' along-ship part, which pitch tilts into the beam, and its sine takes the across-ship
        ' part, which roll tilts into the beam. For example, with velDir equal to heading, pitch
        ' 10, roll 0 and velMagni 100, about 100 × sin 10° ≈ 17.4 is subtracted.
        Dim rel As Double = (velDir - heading) * Math.PI / 180.0
        Dim p As Double = pitch * Math.PI / 180.0
        Dim r As Double = roll * Math.PI / 180.0
        Return CSng(ww - velMagni * (Math.Cos(rel) * Math.Sin(p) + Math.Sin(rel) * Math.Sin(r)))
    End Function

    ''' <summary>2点(x1, y1)-(x2, y2)を通る直線と点(px, py)の距離。</summary>
    Public Function CalcDistanceFromLineAndPoint(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal px As Double, ByVal py As Double) As Double
        Dim len As Double = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
        ' When both line points coincide there is no line, so the distance to that single point is
        ' returned instead of dividing by zero.
        If len = 0 Then Return Math.Sqrt((px - x1) ^ 2 + (py - y1) ^ 2)
        ' The magnitude of the cross product of the line vector and the vector to the point is
        ' twice the triangle's area. Dividing by the base length gives the height, which is the
        ' perpendicular distance to the infinite line.
        Return Math.Abs((x2 - x1) * (y1 - py) - (x1 - px) * (y2 - y1)) / len
    End Function

    ''' <summary>点(px, py)から直線(x1, y1)-(x2, y2)に下ろした垂線の足。</summary>
    Public Function CalcCrossPointFromLineAndPoint(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal px As Double, ByVal py As Double) As Point
        Dim dx As Double = x2 - x1
        Dim dy As Double = y2 - y1
        ' len2 is the squared length, and the projection is computed without a square root.
        Dim len2 As Double = dx * dx + dy * dy
        ' A degenerate line returns its single point, converted with CInt instead of Math.Round.
        If len2 = 0 Then Return New Point(CInt(x1), CInt(y1))
        ' t is the projection of the point onto the line in units of the segment. It is not
        ' clamped to 0..1, so the foot can lie beyond either end.
        Dim t As Double = ((px - x1) * dx + (py - y1) * dy) / len2
        Return New Point(CInt(Math.Round(x1 + t * dx)), CInt(Math.Round(y1 + t * dy)))
    End Function

#End Region

#Region "時間"

    ''' <summary>時刻1（時,分,秒,1/100秒）から時刻2までの秒数。日付をまたぐ場合は1日を足す。</summary>
    Public Function GetΔtime(ByVal h1 As Integer, ByVal m1 As Integer, ByVal s1 As Integer, ByVal cs1 As Integer,
                             ByVal h2 As Integer, ByVal m2 As Integer, ByVal s2 As Integer, ByVal cs2 As Integer) As Single
        ' Each time of day is converted to seconds since midnight, counting hundredths as
        ' fractions of a second.
        Dim t1 As Double = h1 * 3600.0 + m1 * 60.0 + s1 + cs1 / 100.0
        Dim t2 As Double = h2 * 3600.0 + m2 * 60.0 + s2 + cs2 / 100.0
        Dim diff As Double = t2 - t1
        ' Only one day is added, so a time 2 that reads earlier is taken as the next day. For
        ' example, 23:59:59.00 to 00:00:01.00 gives -86398 + 86400 = 2. Gaps of 24 hours or more
        ' cannot be represented.
        If diff < 0 Then diff += 86400.0
        Return CSng(diff)
    End Function

    ''' <summary>t1 から t2 までの秒数。</summary>
    Public Function GetΔtime2(ByVal t1 As Date, ByVal t2 As Date) As Double
        ' Subtracting two Date values gives a TimeSpan. There is no wrap here, so an earlier t2
        ' yields a negative result.
        Return (t2 - t1).TotalSeconds
    End Function

    ''' <summary>アンサンブル ens の所要時間[秒]（前のアンサンブルからの経過）。先頭は 0。</summary>
    Public Function GetEnsembleWorkSec(ByVal data As processingDataClass, ByVal ens As Integer) As Double
        ' The first ensemble, a missing clock array and an index past its end all return 0. The
        ' clock is indexed from 0 even though ens is compared with 0 as the first.
        If ens <= 0 OrElse data.ADCPClock Is Nothing OrElse data.ADCPClock.Length <= ens Then Return 0
        Return GetΔtime2(data.ADCPClock(ens - 1), data.ADCPClock(ens))
    End Function

#End Region

#Region "データ"

    ''' <summary>配列の1つ前の要素。先頭では既定値（0）。</summary>
    Public Function GetPreviewValue(Of T)(ByVal arr As T(), ByVal index As Integer) As T
        ' Nothing here is the default of T, which is 0 for numeric types and Nothing for reference
        ' types.
        If index <= 0 Then Return Nothing
        Return arr(index - 1)
    End Function

    Public Function GetNullableSingleValue(ByVal value As Single?) As Single
        ' A null value yields 0.
        Return value.GetValueOrDefault()
    End Function

    ''' <summary>配列の複製を desArray に入れる。元が Nothing なら desArray は変えない。</summary>
    Public Sub CopyArrayData(ByVal baseArray As Array, ByRef desArray As Array)
        ' Array.Clone is shallow. Value-type arrays become independent of the source, but elements
        ' that are objects are still shared.
        If baseArray IsNot Nothing Then
            desArray = CType(baseArray.Clone(), Array)
        End If
    End Sub

    ''' <summary>src の全メンバーを複製して dst にする（深いコピー）。</summary>
    Public Sub CopyClassAllData(Of T)(ByVal src As T, ByRef dst As T)
        ' A missing source clears the destination rather than leaving it as it was.
        If src Is Nothing Then
            dst = Nothing
            Return
        End If
        ' The source's runtime type is used, so a derived settings object is copied as its own
        ' type. The copy is a JSON round trip, so it holds exactly what that type's data contract
        ' serializes, and SettingsKnownTypes lets polymorphic color members survive the trip.
        Dim serializer As New DataContractJsonSerializer(src.GetType(), SettingsKnownTypes)
        Using ms As New MemoryStream
            serializer.WriteObject(ms, src)
            ' The stream must be rewound after writing, or ReadObject would start at the end and
            ' find nothing.
            ms.Position = 0
            dst = CType(serializer.ReadObject(ms), T)
        End Using
    End Sub

    Public Sub ClearProcessingData(ByRef data As processingDataClass)
        ' This only drops the caller's reference. The object itself is not cleared, so any other
        ' reference still sees its data.
        data = Nothing
    End Sub

    Public Sub ClearAverageData(ByRef data As AverageDataClass)
        data = Nothing
    End Sub

    Public Sub ClearLoadRawData(ByRef data As LoadRawDataClass)
        data = Nothing
    End Sub

    ''' <summary>4ビームのコリレーションの平均。</summary>
    Public Function CalcCorrilationAve(ByVal data As processingDataClass, ByVal ens As Integer, ByVal bin As Integer) As Single
        ' The arrays are indexed as (beam, ensemble, bin), and beams 0 to 3 are averaged with
        ' equal weight.
        Return FourBeamAverage(data.Corrilation, ens, bin)
    End Function

    ''' <summary>読込んだ生データ（共通セル）の4ビームのコリレーションの平均。</summary>
    Public Function CalcRawCorrilationAve(ByVal data As processingDataClass, ByVal ens As Integer, ByVal bin As Integer) As Single
        ' The values come from the loaded raw data in Pblc.RawData, common-cell set.
        Return FourBeamAverage(Pblc.RawData.ID0200_Corri, ens, bin)
    End Function

    ''' <summary>読込んだ生データ（表層セル）の4ビームのコリレーションの平均。</summary>
    Public Function CalcRawSurCorrilationAve(ByVal data As processingDataClass, ByVal ens As Integer, ByVal bin As Integer) As Single
        ' Same as above but reads the surface-cell array of Pblc.RawData.
        Return FourBeamAverage(Pblc.RawData.ID0210_surCorri, ens, bin)
    End Function

    Private Function FourBeamAverage(ByVal values(,,) As Single, ByVal ens As Integer, ByVal bin As Integer) As Single
        ' All four beams enter the mean as they are, with no check for missing values.
        Return (values(0, ens, bin) + values(1, ens, bin) + values(2, ens, bin) + values(3, ens, bin)) / 4.0F
    End Function

    ''' <summary>描画範囲（1 始まりのアンサンブル番号）の最大水深。有効な水深がなければ 0（全層表示）。</summary>
    Public Function GetDrawAreaMaxDepth(ByVal startEns As Integer, ByVal endEns As Integer) As Single
        Dim btAve As Single() = ClassGetData.GetBtAve()
        If btAve Is Nothing Then Return 0
        Dim maxDepth As Single = 0
        ' The 1-based range is turned into 0-based indices and clipped to the array. For example,
        ' start 1 and end 10 over 5 values scans indices 0 to 4. A start after the end scans
        ' nothing and returns 0.
        For i As Integer = Math.Max(startEns - 1, 0) To Math.Min(endEns - 1, btAve.Length - 1)
            Dim d As Single = btAve(i)
            ' Only depths strictly between 0 and 9999 count, so zero, negative and missing entries
            ' never raise the maximum.
            If 0 < d AndAlso d < BAD_DATA_9999 AndAlso maxDepth < d Then maxDepth = d
        Next
        Return maxDepth
    End Function

    ''' <summary>アンサンブル番号を描画範囲内に収める。</summary>
    Public Function GetRangeEnsemble(ByVal ens As Integer) As Integer
        Dim first As Integer = Pblc.DrawStartEns
        Dim last As Integer = Pblc.DrawEndEns
        ' An inverted draw range is treated as unset and replaced by the whole record, 1 to
        ' TotalEnsNum.
        If last < first Then
            first = 1
            last = Pblc.TotalEnsNum
        End If
        ' For example, with a range of 10 to 50, ens 5 gives 10, ens 70 gives 50, and ens 30 stays
        ' 30.
        If ens < first Then Return first
        If last < ens Then Return last
        Return ens
    End Function

    ''' <summary>
    ''' 出力行 ens（平均後のアンサンブル）に対応する平均前のアンサンブル番号 nonAveEns と、
    ''' 平均後の番号 aveEns を返す。平均していなければ両方 ens。
    ''' 平均後のアンサンブルは、時刻のもっとも近い平均前のアンサンブルに対応させる。
    ''' </summary>
    Public Sub GetNonAveEnsNum(ByVal ens As Integer, ByRef nonAveEns As Integer, ByRef aveEns As Integer)
        ' Both outputs start as ens, so every early return below leaves the unaveraged and
        ' averaged numbers equal.
        aveEns = ens
        nonAveEns = ens
        Dim ave As AverageDataClass = Pblc.AverageData
        Dim fin As processingDataClass = Pblc.finalData
        If ave Is Nothing OrElse ave.ADCPClock Is Nothing OrElse fin Is Nothing OrElse fin.ADCPClock Is Nothing Then Return
        ' ens is used as a 0-based index into the averaged clock. The search below needs at least
        ' one unaveraged time.
        If ens < 0 OrElse ave.ADCPClock.Length <= ens OrElse fin.ADCPClock.Length = 0 Then Return

        Dim target As Date = ave.ADCPClock(ens)
        Dim lo As Integer = 0
        Dim hi As Integer = fin.ADCPClock.Length - 1
        ' This binary search finds the first unaveraged time that is not earlier than the target.
        ' It assumes fin.ADCPClock is in ascending order, and if every time is earlier it stops at
        ' the last index.
        While lo < hi
            Dim mid As Integer = (lo + hi) \ 2
            If fin.ADCPClock(mid) < target Then
                lo = mid + 1
            Else
                hi = mid
            End If
        End While
        ' The earlier neighbour wins only when it is strictly closer, so a tie goes to the later
        ' ensemble. For example, with times 0, 10 and 20 s and a target of 14, the search stops at
        ' 20, and 10 is closer (4 against 6), so the result is index 1.
        If 0 < lo AndAlso (target - fin.ADCPClock(lo - 1)).Duration < (fin.ADCPClock(lo) - target).Duration Then lo -= 1
        nonAveEns = lo
    End Sub

    ''' <summary>
    ''' 重ね表示中のベクトルテキストファイル n のデータを加工データ（finalData）に置き換える。
    ''' </summary>
    Public Sub SetTextToProcessingData(ByVal n As Integer)
        ' An index outside the list is ignored, and finalData is created on first use.
        If Pblc.VectorTextDataList Is Nothing OrElse n < 0 OrElse Pblc.VectorTextDataList.Count <= n Then Return
        Dim src As VectorTextDataClass = Pblc.VectorTextDataList(n)
        If Pblc.finalData Is Nothing Then Pblc.finalData = New processingDataClass
        Dim dst As processingDataClass = Pblc.finalData

        ' CopyArrayData leaves a destination unchanged when its source array is Nothing. Any field
        ' the text file lacks therefore keeps whatever finalData held before.
        CopyArrayData(src.ADCPClock, dst.ADCPClock)
        CopyArrayData(src.ΣBTdis, dst.ΣBTdis)
        CopyArrayData(src.ΣBTdis_E, dst.ΣBTdis_E)
        CopyArrayData(src.ΣBTdis_N, dst.ΣBTdis_N)
        CopyArrayData(src.ΣVTGdis, dst.ΣVTGdis)
        CopyArrayData(src.ΣVTGdis_E, dst.ΣVTGdis_E)
        CopyArrayData(src.ΣVTGdis_N, dst.ΣVTGdis_N)
        CopyArrayData(src.ΣGGAdis, dst.ΣGGAdis)
        CopyArrayData(src.ΣGGAdis_E, dst.ΣGGAdis_E)
        CopyArrayData(src.ΣGGAdis_N, dst.ΣGGAdis_N)
        CopyArrayData(src.GgaLat, dst.GgaLat)
        CopyArrayData(src.GgaLog, dst.GgaLog)
        CopyArrayData(src.Vel, dst.Vel)
        CopyArrayData(src.VelN, dst.VelN)
        CopyArrayData(src.VelE, dst.VelE)
        CopyArrayData(src.Ryukou, dst.Ryukou)
        CopyArrayData(src.VelZ, dst.VelZ)
        CopyArrayData(src.BedLoadVel, dst.BedLoadVel)
        CopyArrayData(src.BedLoadVel_N, dst.BedLoadVel_N)
        CopyArrayData(src.BedLoadVel_E, dst.BedLoadVel_E)
        ' These three go to module-level data outside finalData (Pblc.ABTave, Pblc.ABTverticalAVE
        ' and mdlData.abtdata), so this call also changes what those shared arrays hold.
        CopyArrayData(src.ABTave, Pblc.ABTave)
        CopyArrayData(src.ABTverticalAVE, Pblc.ABTverticalAVE)
        CopyArrayData(src.AbtData, mdlData.abtdata)
        CopyArrayData(src.ProgTime_sec, dst.ProgTime_sec)
        CopyArrayData(src.BTdis_E, dst.BTdis_E)
        CopyArrayData(src.BTdis_N, dst.BTdis_N)
        CopyArrayData(src.GGAdis_E, dst.GGAdis_E)
        CopyArrayData(src.GGAdis_N, dst.GGAdis_N)
        CopyArrayData(src.CellDepth, dst.CellDepth)
        CopyArrayData(src.CellRange, dst.CellRange)
        CopyArrayData(src.BT_Ave, dst.BT_Ave)
        CopyArrayData(src.Pressure, dst.Pressure)
    End Sub

#End Region

#Region "書式"

    ''' <summary>数値を小数 digits 桁で書き、幅 width に右詰めする（足りなければそのまま）。</summary>
    Public Function Fun_Format(ByVal value As Double, ByVal width As Integer, ByVal digits As Integer) As String
        ' PadLeft only adds spaces and never cuts, and the number is written in the current
        ' culture. For example, 3.14159 with width 8 and 2 digits gives "    3.14". Zero or
        ' negative digits give whole numbers.
        Return value.ToString(DecimalFormatString(digits)).PadLeft(width)
    End Function

    ''' <summary>四捨五入（0.5 は 0 から遠い方）して小数 digits 桁で書き、幅 width に右詰めする。</summary>
    Public Function Fun_DecimalFormat(ByVal value As Double, ByVal width As Integer, ByVal digits As Integer) As String
        ' Math.Round accepts only 0 to 15 digits, so digits is clamped first. AwayFromZero turns
        ' 2.5 into 3 and -2.5 into -3 at 0 digits.
        Dim d As Integer = Math.Max(0, Math.Min(15, digits))
        Return Math.Round(value, d, MidpointRounding.AwayFromZero).ToString(DecimalFormatString(d)).PadLeft(width)
    End Function

    Private Function DecimalFormatString(ByVal digits As Integer) As String
        ' "0" gives a whole number. Otherwise the pattern has exactly digits zeros after the
        ' point, so trailing zeros are kept.
        If digits <= 0 Then Return "0"
        Return "0." & New String("0"c, digits)
    End Function

#End Region

#Region "色"

    ''' <summary>
    ''' value の色。7段のグラデーションを線形に補間し、最小未満は Min 色、最大超は Max 色、
    ''' 無効値（9999 と BadColorFilter）は Bad 色。
    ''' </summary>
    Public Function GetColorInfoNormal(ByVal value As Single, ByVal info As CommonDrawInfoWithoutMinClass) As ColorInfo
        ' A BadColorFilter of 0 switches that extra test off. Without a configured Bad color, a
        ' mid gray (192, 192, 192) is used.
        If Single.IsNaN(value) OrElse Math.Abs(value) >= BAD_DATA_9999 OrElse (info.BadColorFilter <> 0 AndAlso value = info.BadColorFilter) Then
            If info.BadColorInfo IsNot Nothing Then Return info.BadColorInfo
            Return NewColorInfo(192, 192, 192)
        End If

        Dim stops As ColorGradationInfo() = info.ColorInfos
        ' The stops are assumed to be in ascending Scale order, with Nothing entries allowed as
        ' gaps. If every stop is Nothing, First throws InvalidOperationException.
        Dim first As ColorGradationInfo = stops.First(Function(c) c IsNot Nothing)
        Dim last As ColorGradationInfo = stops.Last(Function(c) c IsNot Nothing)
        If value < first.Scale Then
            ' The Min color exists only on CommonDrawInfoClass. For the base type, values below
            ' the range take the first stop's color.
            Dim withMin As CommonDrawInfoClass = TryCast(info, CommonDrawInfoClass)
            If withMin IsNot Nothing AndAlso withMin.MinColorInfo IsNot Nothing Then Return withMin.MinColorInfo
            Return first
        End If
        If last.Scale < value Then
            If info.MaxColorInfo IsNot Nothing Then Return info.MaxColorInfo
            Return last
        End If

        ' Each adjacent pair of non-null stops is a linear segment. For example, with a lower
        ' Scale of 0 and R 0 and an upper Scale of 10 and R 200, a value of 2.5 gives t 0.25 and R
        ' 50.
        For i As Integer = 0 To stops.Length - 2
            Dim lower As ColorGradationInfo = stops(i)
            Dim upper As ColorGradationInfo = stops(i + 1)
            ' A pair containing Nothing is skipped, so a value lying across such a gap matches no
            ' segment and falls through to the last stop.
            If lower Is Nothing OrElse upper Is Nothing Then Continue For
            If lower.Scale <= value AndAlso value <= upper.Scale Then
                ' Two stops with the same scale would divide by zero, so the upper color is used.
                If upper.Scale = lower.Scale Then Return upper
                Return MixColorInfo(lower, upper, (value - lower.Scale) / (upper.Scale - lower.Scale))
            End If
        Next
        Return last
    End Function

    ''' <summary>
    ''' 凡例の色。凡例は 150 区画で、25 区画ごとにグラデーションの段（0～6）が並ぶ。index は 1～150。
    ''' </summary>
    Public Function GetLegendColorInfo(ByVal index As Integer, ByVal info As CommonDrawInfoWithoutMinClass) As ColorInfo
        ' index is clamped to 1..150, so pos is 0..149 and k is 0..5, and only stops 0 to 6 are
        ' ever read. For example, index 60 gives pos 59, k 2 and t 9/25 = 0.36 between stops 2 and
        ' 3. The last stop is approached (t 0.96) but never reached exactly.
        Dim pos As Integer = Math.Max(0, Math.Min(149, index - 1))
        Dim k As Integer = pos \ 25
        Dim lower As ColorInfo = info.ColorInfos(k)
        Dim upper As ColorInfo = info.ColorInfos(k + 1)
        ' If a stop is missing, the non-null one is used unblended, and black is used if both are
        ' missing.
        If lower Is Nothing OrElse upper Is Nothing Then Return If(lower, If(upper, NewColorInfo(0, 0, 0)))
        Return MixColorInfo(lower, upper, (pos Mod 25) / 25.0F)
    End Function

    Private Function MixColorInfo(ByVal a As ColorInfo, ByVal b As ColorInfo, ByVal t As Single) As ColorInfo
        ' t is not clamped, so callers keep it in 0..1 to stay within the two colors.
        Return NewColorInfo(a.R + (b.R - a.R) * t, a.G + (b.G - a.G) * t, a.B + (b.B - a.B) * t)
    End Function

    Private Function NewColorInfo(ByVal r As Single, ByVal g As Single, ByVal b As Single) As ColorInfo
        Dim c As New ColorInfo
        ' Each channel is rounded to a whole number but stored as Single. Math.Round rounds halves
        ' to even, so 127.5 becomes 128 and 126.5 becomes 126.
        c.R = CSng(Math.Round(r))
        c.G = CSng(Math.Round(g))
        c.B = CSng(Math.Round(b))
        Return c
    End Function

    ''' <summary>
    ''' 色ボタン Button_Color{idx}_{typeName}（idx は Min, 1～7, Max, Bad）の色。typeName の既定は ctrl.Text。
    ''' </summary>
    Public Function GetIdxColor(ByVal ctrl As Control, ByVal idx As Object, Optional ByVal typeName As String = Nothing) As Color
        If typeName Is Nothing Then typeName = ctrl.Text
        ' CStr turns idx into the name part, for example "Min", "3" or "Bad".
        Dim prefix As String = "Button_Color" & CStr(idx) & "_"
        Dim found As Control() = ctrl.Controls.Find(prefix & typeName, True)
        If 0 < found.Length Then Return found(0).BackColor
        ' If no exact name matches, the first control found depth-first whose name starts with the
        ' prefix is used, whatever its type suffix. Color.Empty means no such button exists at
        ' all.
        Dim button As Control = FindControl(ctrl, Function(c) c.Name.StartsWith(prefix, StringComparison.Ordinal))
        If button IsNot Nothing Then Return button.BackColor
        Return Color.Empty
    End Function

    Private Function FindControl(ByVal parent As Control, ByVal match As Func(Of Control, Boolean)) As Control
        ' This is a pre-order, depth-first search: a control is tested before its children, and
        ' the first match ends the search.
        For Each c As Control In parent.Controls
            If match(c) Then Return c
            Dim inner As Control = FindControl(c, match)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 色リスト（Min, 1～7, Max）の 1～7 の間を 25 段ずつ補間した 150 色のグラデーション。
    ''' </summary>
    Public Function CreateGradationList(ByVal colors As List(Of Color)) As List(Of Color)
        Dim result As New List(Of Color)
        Dim stops As List(Of Color) = colors
        ' With three or more entries the first (Min) and last (Max) are dropped. For example, 9
        ' colors leave 7 stops, which give 6 × 25 = 150 entries. With one or two entries nothing
        ' is dropped, so two colors give 25 entries.
        If 3 <= colors.Count Then stops = colors.GetRange(1, colors.Count - 2)
        If stops.Count = 1 Then result.Add(stops(0))
        For i As Integer = 0 To stops.Count - 2
            ' s runs 0 to 24, so each segment starts at its lower stop and the final stop's own
            ' color is never added, except in the single-stop case above.
            For s As Integer = 0 To 24
                Dim t As Single = s / 25.0F
                ' One side of each difference is converted to Integer because Byte minus Byte
                ' stays Byte in VB and overflows when a channel decreases. CInt of the blended
                ' Single rounds halves to even.
                result.Add(Color.FromArgb(255,
                                          CInt(stops(i).R + (CInt(stops(i + 1).R) - stops(i).R) * t),
                                          CInt(stops(i).G + (CInt(stops(i + 1).G) - stops(i).G) * t),
                                          CInt(stops(i).B + (CInt(stops(i + 1).B) - stops(i).B) * t)))
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' カラーバーを img に描く。縦なら下端に Min 色、上端に Max 色、その間に下から上へグラデーション。
    ''' 横なら左端が Min、右端が Max。
    ''' </summary>
    Public Sub CreateColorBar(ByVal vertical As Boolean, ByVal colors As List(Of Color), ByVal gradation As List(Of Color), ByVal img As Image)
        If img Is Nothing Then Return
        Using g As Graphics = Graphics.FromImage(img)
            g.Clear(SystemColors.Control)
            Dim length As Integer = If(vertical, img.Height, img.Width)
            Dim thick As Integer = If(vertical, img.Width, img.Height)
            ' A tenth of the length, at least 1 pixel, is kept at each end for the Min and Max
            ' caps. For example, a bar 200 high has 20-pixel caps and a 160-pixel body, so a
            ' 150-color gradation gives steps of about 1.07 pixels.
            Dim cap As Integer = Math.Max(1, length \ 10)
            Dim body As Integer = length - cap * 2

            Dim fill = Sub(c As Color, from As Single, size As Single)
                           Using br As New SolidBrush(c)
                               If vertical Then
                                   ' In vertical mode "from" is measured from the bottom, so the
                                   ' rectangle's top is length - from - size. This puts the first
                                   ' color at the bottom and later colors higher up.
                                   g.FillRectangle(br, 0, length - from - size, thick, size)
                               Else
                                   g.FillRectangle(br, from, 0, size, thick)
                               End If
                           End Using
                       End Sub

            ' The caps use the whole colors list. A list with one entry draws only the bottom (or
            ' left) cap.
            If 0 < colors.Count Then fill(colors.First, 0, cap)
            If 1 < colors.Count Then fill(colors.Last, length - cap, cap)
            If gradation IsNot Nothing AndAlso 0 < gradation.Count AndAlso 0 < body Then
                Dim unit As Single = CSng(body / gradation.Count)
                For i As Integer = 0 To gradation.Count - 1
                    ' Each step is drawn one pixel longer than its share so fractional positions
                    ' leave no unpainted gaps between steps.
                    fill(gradation(i), cap + i * unit, unit + 1)
                Next
            End If

            Using pen As New Pen(Color.Black)
                ' The outline is drawn one pixel inside the image, and the two lines mark where
                ' the caps meet the gradation body.
                g.DrawRectangle(pen, 0, 0, img.Width - 1, img.Height - 1)
                If vertical Then
                    g.DrawLine(pen, 0, cap, thick, cap)
                    g.DrawLine(pen, 0, length - cap, thick, length - cap)
                Else
                    g.DrawLine(pen, cap, 0, cap, thick)
                    g.DrawLine(pen, length - cap, 0, length - cap, thick)
                End If
            End Using
        End Using
    End Sub

    ''' <summary>色の選択ダイアログ。OK なら color を書き換えて True。</summary>
    Public Function SelectedColor(ByRef color As Color) As Boolean
        ' The dialog is disposed on every path. On cancel, color keeps its incoming value.
        Using dialog As New ColorDialog
            dialog.Color = color
            dialog.FullOpen = True
            If dialog.ShowDialog() = DialogResult.OK Then
                color = dialog.Color
                Return True
            End If
        End Using
        Return False
    End Function

    ''' <summary>透明な width×height の画像を作り直す（古い画像は破棄）。</summary>
    Public Sub InitializeBitmap(ByRef img As Image, ByVal width As Integer, ByVal height As Integer)
        ' The old image is disposed here, so any other reference to it becomes unusable. The size
        ' is raised to at least 1 × 1 because Bitmap rejects zero dimensions.
        If img IsNot Nothing Then img.Dispose()
        img = New Bitmap(Math.Max(1, width), Math.Max(1, height))
    End Sub

#End Region

#Region "コントロール"

    ''' <summary>無効なのにチェックされている。</summary>
    Public Function IsDisabledCheckBoxChecked(ByVal target As CheckBox) As Boolean
        ' This catches a box left checked after being disabled.
        Return (Not target.Enabled) AndAlso target.Checked
    End Function

    ''' <summary>無効なのに選択されている。</summary>
    Public Function IsDisabledRadioButtonChecked(ByVal target As RadioButton) As Boolean
        Return (Not target.Enabled) AndAlso target.Checked
    End Function

    ''' <summary>選択中の項目の文字列を表示し直す。選択がなければ空欄。</summary>
    Public Sub DisplayComboBoxSelectedText(ByVal target As ComboBox)
        ' When nothing is selected, a DropDownList keeps its text because its Text cannot hold
        ' free text. Other styles are blanked.
        If 0 <= target.SelectedIndex Then
            target.Text = target.GetItemText(target.SelectedItem)
        ElseIf target.DropDownStyle <> ComboBoxStyle.DropDownList Then
            target.Text = String.Empty
        End If
        target.Refresh()
    End Sub

    ' SetAllControlEventFromForm を通った（読込みを終えた）フォームと、その上で利用者が最後に触ったコントロール
    Private ReadOnly _eventReadyForms As New List(Of Form)
    ''' <summary>
    ''' An entry is removed when its form is deactivated, so after switching away a control counts
    ''' as last touched only once it is used again.
    ''' </summary>
    Private ReadOnly _lastUserControls As New Dictionary(Of Form, Control)

    ''' <summary>
    ''' フォームの読込みが済んだことを記録し、全コントロールのマウス・キー操作に利用者の操作を記録する
    ''' イベントを付ける。これ以降、IsActiveControl と IsCanExecuteEvent は利用者の操作にだけ True を返す。
    ''' </summary>
    Public Sub SetAllControlEventFromForm(ByVal frm As Form)
        ' Registration happens once per form, so repeated calls attach no duplicate handlers.
        ' Controls added to the form after this call get no recording handlers.
        If Not _eventReadyForms.Contains(frm) Then
            _eventReadyForms.Add(frm)
            AddHandler frm.Disposed, AddressOf EventReadyForm_Disposed
            AddHandler frm.Deactivate, AddressOf EventReadyForm_Deactivate
            AttachUserOperationEvents(frm, frm)
        End If
    End Sub

    ''' <summary>
    ''' Each control and its children are visited recursively. The handlers write the control into
    ''' _lastUserControls under its form, which IsActiveControl reads.
    ''' </summary>
    Private Sub AttachUserOperationEvents(ByVal frm As Form, ByVal parent As Control)
        For Each c As Control In parent.Controls
            ' The loop variable is copied into a local so that each handler records its own
            ' control.
            Dim target As Control = c
            Dim record As EventHandler = Sub(sender As Object, e As EventArgs) _lastUserControls(frm) = target
            ' MouseDown and KeyDown use different event-argument types, so each is wrapped to call
            ' the single EventHandler. Enter can use it directly. Enter also fires on focus
            ' changes made by code.
            AddHandler c.MouseDown, Sub(sender As Object, e As MouseEventArgs) record(sender, e)
            AddHandler c.KeyDown, Sub(sender As Object, e As KeyEventArgs) record(sender, e)
            AddHandler c.Enter, record
            AttachUserOperationEvents(frm, c)
        Next
    End Sub

    ''' <summary>
    ''' Both records are removed so a disposed form is neither kept alive nor reported as ready.
    ''' </summary>
    Private Sub EventReadyForm_Disposed(sender As Object, e As EventArgs)
        Dim frm As Form = DirectCast(sender, Form)
        _eventReadyForms.Remove(frm)
        _lastUserControls.Remove(frm)
    End Sub

    Private Sub EventReadyForm_Deactivate(sender As Object, e As EventArgs)
        _lastUserControls.Remove(DirectCast(sender, Form))
    End Sub

    ''' <summary>sender が、読込み済みのフォーム frm で利用者が操作しているコントロールなら True。</summary>
    Public Function IsActiveControl(ByVal frm As Form, ByVal sender As Object) As Boolean
        ' Forms that never went through SetAllControlEventFromForm always return False.
        If Not _eventReadyForms.Contains(frm) Then Return False
        Dim ctrl As Control = TryCast(sender, Control)
        ' A sender that is not a Control, or is Nothing, is treated as a user operation.
        If ctrl Is Nothing Then Return True
        ' ContainsFocus is also true when a child of ctrl has the focus.
        If ctrl.ContainsFocus Then Return True
        Dim last As Control = Nothing
        Return _lastUserControls.TryGetValue(frm, last) AndAlso last Is ctrl
    End Function

    ''' <summary>
    ''' frm の読込みが済んでいて、sender が有効なら True。checkActive なら利用者の操作に限り、
    ''' checkVisible ならフォームが表示中のときに限る。
    ''' </summary>
    Public Function IsCanExecuteEvent(ByVal frm As Form, ByVal sender As Object, ByVal checkActive As Boolean, ByVal checkVisible As Boolean) As Boolean
        ' The checks run in order: existence and registration, then the sender being enabled, then
        ' visibility, then the optional user-operation test. The first failing check decides the
        ' result.
        If frm Is Nothing OrElse frm.IsDisposed OrElse Not _eventReadyForms.Contains(frm) Then Return False
        Dim ctrl As Control = TryCast(sender, Control)
        If ctrl IsNot Nothing AndAlso Not ctrl.Enabled Then Return False
        If checkVisible AndAlso Not frm.Visible Then Return False
        If checkActive Then Return IsActiveControl(frm, sender)
        Return True
    End Function

#End Region

#Region "ファイル"

    ''' <summary>PD0 形式（先頭がヘッダ ID 7F7F）のファイルなら True。</summary>
    Public Function IsBinaryFile(ByVal path As String) As Boolean
        Try
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ' ReadByte returns -1 at end of file, so files shorter than two bytes give False.
                ' Only the first two bytes are read.
                Return fs.ReadByte() = &H7F AndAlso fs.ReadByte() = &H7F
            End Using
        Catch ex As IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        End Try
    End Function

    ''' <summary>例外をログフォルダ（Pblc.LogFolderPath）の月別ログに追記する。ログが書けなくても何もしない。</summary>
    Public Sub WriteLog(ByVal ex As Exception)
        ' Any failure, including a missing folder path or a locked file, is swallowed so that
        ' logging never raises an error of its own.
        Try
            Directory.CreateDirectory(Pblc.LogFolderPath)
            Dim now As DateTime = DateTime.Now
            ' The file name carries the year and month, so each month appends to its own file.
            Dim file As String = Path.Combine(Pblc.LogFolderPath, String.Format("VAt_LOG_{0:yyyyMM}.log", now))
            Using writer As New StreamWriter(file, True, System.Text.Encoding.UTF8)
                ' Each entry is a timestamp, a "|" and the exception's full ToString text, which
                ' can span several lines.
                writer.WriteLine(String.Format("{0:yyyy/MM/dd HH:mm:ss}|{1}", now, ex.ToString()))
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Google マップの表示を画像に保存し、軌跡図の背景にする。ファイル名には左下・右上の緯度経度（度分）を
    ''' 「Googlemap_N_,左下緯度,E_,左下経度,N_,右上緯度,E_,右上経度,.拡張子」の形で入れる
    ''' （_MainForm.LoadTrackVectorBackImageFile が読む形）。
    ''' </summary>
    Public Sub SaveGoogleMap(ByVal frm As form_GoogleMap)
        Dim map As Control = frm.WebBrowser_Map
        ' The capture is the map control's client area, at least 1 × 1. The route overlay, if any,
        ' is stretched over the whole capture.
        Dim bmp As New Bitmap(Math.Max(1, map.ClientSize.Width), Math.Max(1, map.ClientSize.Height))
        map.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
        If Pblc.GoogleMapPictureInfo IsNot Nothing AndAlso Pblc.GoogleMapPictureInfo.LineImage IsNot Nothing Then
            Using g As Graphics = Graphics.FromImage(bmp)
                g.DrawImage(Pblc.GoogleMapPictureInfo.LineImage, 0, 0, bmp.Width, bmp.Height)
            End Using
        End If

        ' BMP is used unless the JPEG or PNG option is checked.
        Dim format As Imaging.ImageFormat = Imaging.ImageFormat.Bmp
        Dim extension As String = ".bmp"
        If frm.RB_Google_JPEG.Checked Then
            format = Imaging.ImageFormat.Jpeg
            extension = ".jpg"
        ElseIf frm.RB_Google_PNG.Checked Then
            format = Imaging.ImageFormat.Png
            extension = ".png"
        End If

        ' The text boxes are parsed with CDbl in the current culture, and a non-numeric entry
        ' throws. The degrees are converted to degree-minute form and written with the invariant
        ' culture so the decimal point is "." and commas only separate fields. For example, 35.5
        ' becomes 35.3.
        Dim fileName As String = String.Format(Globalization.CultureInfo.InvariantCulture, "Googlemap_N_,{0},E_,{1},N_,{2},E_,{3},{4}",
                                               ConvertDegreesRegularToIrregular(CDbl(frm.Text_DWleft_Lat.Text)),
                                               ConvertDegreesRegularToIrregular(CDbl(frm.Text_DWleft_Lng.Text)),
                                               ConvertDegreesRegularToIrregular(CDbl(frm.Text_UPright_Lat.Text)),
                                               ConvertDegreesRegularToIrregular(CDbl(frm.Text_UPright_Lng.Text)),
                                               extension)
        ' The image is written to Pblc.BinFPath under the generated name.
        bmp.Save(Path.Combine(Pblc.BinFPath, fileName), format)

        ' The previous background is disposed and the new bitmap becomes owned by
        ' Pblc.TrackVectorBackImage, so it is not disposed here.
        If Pblc.TrackVectorBackImage IsNot Nothing Then Pblc.TrackVectorBackImage.Dispose()
        Pblc.TrackVectorBackImage = bmp
    End Sub

#End Region

#Region "設定ファイル"

    ''' <summary>設定クラスが持つ、宣言と異なる型になりうるメンバーの型。</summary>
    Private ReadOnly SettingsKnownTypes As Type() = {GetType(ColorInfo), GetType(ColorGradationInfo), GetType(CommonDrawInfoWithoutMinClass), GetType(CommonDrawInfoClass)}

    ''' <summary>設定ファイル名と、その内容を持つ Pblc のフィールド名。</summary>
    Private Function SettingsFieldOfFile(ByVal filePath As String) As Reflection.FieldInfo
        ' Only the file name is compared, without its folder and ignoring case. A settings file in
        ' any folder therefore maps to the same field, and an unrecognized name throws
        ' ArgumentException.
        Dim files As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {Path.GetFileName(Pblc.InfMainFormPath), NameOf(Pblc.MainFormInfo)},
            {Path.GetFileName(Pblc.InfInitialSettingsFormPath), NameOf(Pblc.InitialSettingsFormInfo)},
            {Path.GetFileName(Pblc.InfAbtFormPath), NameOf(Pblc.AbtFormInfo)},
            {Path.GetFileName(Pblc.InfConterFormPath), NameOf(Pblc.ConterInfo)},
            {Path.GetFileName(Pblc.InfTrackVectorFormPath), NameOf(Pblc.TrackVectorInfo)},
            {Path.GetFileName(Pblc.InfTsVectorFormPath), NameOf(Pblc.TsVectorFormInfo)},
            {Path.GetFileName(Pblc.InfDischargeFormPath), NameOf(Pblc.DischargeFormInfo)},
            {Path.GetFileName(Pblc.InfPictureOutputFormPath), NameOf(Pblc.PictureOutputInfo)}}
        Dim fieldName As String = Nothing
        If Not files.TryGetValue(Path.GetFileName(filePath), fieldName) Then
            Throw New ArgumentException("Unknown settings file: " & filePath, NameOf(filePath))
        End If
        Return GetType(Pblc).GetField(fieldName)
    End Function

    ''' <summary>
    ''' 設定ファイル（MainForm.json など）を読み、ファイル名に対応する Pblc の設定（Pblc.MainFormInfo など）に
    ''' 入れて返す。
    ''' </summary>
    Public Function File2Item(ByVal filePath As String) As Object
        ' The file is read as the field's declared type. SetValue with Nothing as target writes
        ' the static field, so the loaded object replaces the shared setting as well as being
        ' returned.
        Dim field As Reflection.FieldInfo = SettingsFieldOfFile(filePath)
        Dim item As Object
        Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read)
            item = New DataContractJsonSerializer(field.FieldType, SettingsKnownTypes).ReadObject(fs)
        End Using
        field.SetValue(Nothing, item)
        Return item
    End Function

    ''' <summary>設定 item をファイルに書く（フォルダがなければ作る）。</summary>
    Public Sub Item2File(ByVal filePath As String, ByVal item As Object)
        ' A bare file name has no folder part and is written to the current directory.
        Dim folder As String = Path.GetDirectoryName(filePath)
        If Not String.IsNullOrEmpty(folder) Then Directory.CreateDirectory(folder)
        ' FileMode.Create replaces any existing file. The object is written as its runtime type,
        ' so item must not be Nothing.
        Using fs As New FileStream(filePath, FileMode.Create, FileAccess.Write)
            Dim serializer As New DataContractJsonSerializer(item.GetType(), SettingsKnownTypes)
            serializer.WriteObject(fs, item)
        End Using
    End Sub

    ''' <summary>データファイルごとの設定ファイル（.cfg）の中身：主画面・流量・ABT の設定。</summary>
    <DataContract>
    Friend Class InfFileContents
        ''' <summary>
        ''' These three fields are the whole .cfg format, and their names are the JSON keys.
        ''' </summary>
        <DataMember> Public MainFormInfo As MainFormInfoClass
        <DataMember> Public DischargeFormInfo As DischargeFormInfoClass
        <DataMember> Public AbtFormInfo As AbtFormInfoClass
    End Class

    ''' <summary>現在の主画面・流量・ABT の設定を .cfg ファイルに書く。</summary>
    Public Sub SaveInfFile(ByVal filePath As String)
        ' The current objects are referenced, not copied.
        Dim contents As New InfFileContents
        contents.MainFormInfo = Pblc.MainFormInfo
        contents.DischargeFormInfo = Pblc.DischargeFormInfo
        contents.AbtFormInfo = Pblc.AbtFormInfo
        Item2File(filePath, contents)
    End Sub

    ''' <summary>.cfg ファイルの設定を読み、主画面・流量・ABT の設定に入れる。</summary>
    Public Sub LoadInfFile(ByVal filePath As String)
        Dim contents As InfFileContents
        Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read)
            contents = CType(New DataContractJsonSerializer(GetType(InfFileContents), SettingsKnownTypes).ReadObject(fs), InfFileContents)
        End Using
        ' A section missing from the file leaves the corresponding current setting as it was.
        If contents.MainFormInfo IsNot Nothing Then Pblc.MainFormInfo = contents.MainFormInfo
        If contents.DischargeFormInfo IsNot Nothing Then Pblc.DischargeFormInfo = contents.DischargeFormInfo
        If contents.AbtFormInfo IsNot Nothing Then Pblc.AbtFormInfo = contents.AbtFormInfo
    End Sub

    ''' <summary>ABT の設定を、起動時の選択が前回の設定なら前回終了時の値（configABT.json）に、でなければ既定値に戻す。</summary>
    Public Sub InitializeAbtConfigItem()
        ' When the option and the file both hold, File2Item maps configABT.json to
        ' Pblc.AbtFormInfo through SettingsFieldOfFile and replaces it. Otherwise a fresh default
        ' object replaces it.
        If Pblc.InitialSettingsFormInfo.StartupAction = StartupActionType.PreviewExitSettings AndAlso File.Exists(Pblc.InfAbtFormPath) Then
            File2Item(Pblc.InfAbtFormPath)
        Else
            Pblc.AbtFormInfo = New AbtFormInfoClass
        End If
    End Sub

#End Region

End Module

''' <summary>共通の定数。</summary>
Public Module myConstants

    ''' <summary>欠測値。</summary>
    Public Const BAD_DATA_9999 As Single = 9999.0F

    ''' <summary>度をラジアンにする係数。</summary>
    Public Const Deg2Rad As Double = Math.PI / 180.0

End Module
