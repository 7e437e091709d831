Imports System.Globalization

''' <summary>
''' Test helper: builds PD0 ensembles byte by byte and writes them as a .PD0 file. Each ensemble
''' holds the header (7F7F), fixed leader (0000), variable leader (0080), velocity (0100),
''' correlation (0200), echo intensity (0300), percent good (0400), bottom track (0600), the
''' optional NMEA text blocks DBT (2100), GGA (2101), VTG (2102) and HDT (2104), any extra raw
''' blocks, and the checksum. The defaults describe a down-looking 1200 kHz, 20-degree, four-beam
''' Workhorse in earth coordinates on a boat that moves over a current; the per-ensemble values
''' are functions of the ensemble index (0 based) so that a test can make them vary.
''' </summary>
Public Class Pd0TestFile

    Public Count As Integer = 5
    Public Cells As Integer = 8
    Public CellSizeCm As Integer = 50
    Public BlankCm As Integer = 25
    Public Bin1DistanceCm As Integer = 100
    ''' <summary>ED: transducer depth in decimetres.</summary>
    Public TransducerDepthDm As Integer = 3
    Public PingsPerEnsemble As Integer = 10
    Public SerialNumber As Integer = 12345
    ''' <summary>0 = 75, 1 = 150, 2 = 300, 3 = 600, 4 = 1200, 5 = 2400 kHz.</summary>
    Public FrequencyBits As Integer = 4
    ''' <summary>0 = 15, 1 = 20, 2 = 30 degrees.</summary>
    Public BeamAngleBits As Integer = 1
    Public UpLooking As Boolean = False
    ''' <summary>0 = beam, 1 = instrument, 2 = ship, 3 = earth.</summary>
    Public CoordinateBits As Integer = 3
    Public StartTime As Date = New Date(2024, 5, 1, 10, 0, 0)
    Public IntervalSeconds As Double = 1
    Public FirstEnsembleNumber As Integer = 1
    ''' <summary>Start of the boat track (decimal degrees) for GGA.</summary>
    Public StartLatitude As Double = 35.0
    Public StartLongitude As Double = 139.0

    Public HeadingDeg As Func(Of Integer, Double) = Function(i) 90.0
    Public PitchDeg As Func(Of Integer, Double) = Function(i) 0.5
    Public RollDeg As Func(Of Integer, Double) = Function(i) -0.3
    Public TemperatureC As Func(Of Integer, Double) = Function(i) 15.25
    ' Pressure in decapascal (about 1 mm of water each).
    Public PressureDaPa As Func(Of Integer, Long) = Function(i) TransducerDepthDm * 100
    ''' <summary>Vertical range from the transducer to the bottom, cm.</summary>
    Public DepthCm As Func(Of Integer, Integer) = Function(i) 600 + 20 * i
    ''' <summary>Boat velocity over ground {east, north}, mm/s; bottom track records its negative.</summary>
    Public BoatVelocity As Func(Of Integer, Double()) = Function(i) New Double() {1000.0, 500.0}
    ''' <summary>Current over ground {east, north} per (ensemble, cell from 0), mm/s; the velocity
    ''' block records it relative to the moving boat.</summary>
    Public WaterVelocity As Func(Of Integer, Integer, Double()) = Function(i, c) New Double() {300.0 + 10 * c, -200.0 + 5 * i}
    ''' <summary>Cells whose centre lies below 94 % of the depth get -32768 (bad).</summary>
    Public MarkCellsBelowBottom As Boolean = True

    Public WithBottomTrack As Boolean = True
    Public WithDbt As Boolean = False
    Public WithGga As Boolean = False
    Public WithVtg As Boolean = False
    Public WithHdt As Boolean = False
    ''' <summary>Raw blocks (each starting with its ID) added after bottom track.</summary>
    Public ExtraBlocks As Func(Of Integer, IEnumerable(Of Byte())) = Nothing
    ''' <summary>Called with the finished block list before the header and checksum are made.</summary>
    Public EditBlocks As Action(Of Integer, List(Of Byte())) = Nothing

    Public Const BAD As Short = -32768

#Region "bytes"
    Public Shared Sub Put16(b() As Byte, pos As Integer, v As Integer)
        b(pos) = CByte(v And &HFF)
        b(pos + 1) = CByte((v >> 8) And &HFF)
    End Sub

    Public Shared Sub Put32(b() As Byte, pos As Integer, v As Long)
        For k = 0 To 3
            b(pos + k) = CByte((v >> (8 * k)) And &HFF)
        Next
    End Sub

    ''' <summary>A zeroed block of the given size with its 2-byte ID set.</summary>
    Public Shared Function NewBlock(id As Integer, size As Integer) As Byte()
        Dim b(size - 1) As Byte
        Put16(b, 0, id)
        Return b
    End Function

    ''' <summary>An NMEA text block: ID, then the sentence padded with zero bytes to slot bytes.</summary>
    Public Shared Function TextBlock(id As Integer, sentence As String, slot As Integer) As Byte()
        Dim b = NewBlock(id, 2 + Math.Max(slot, sentence.Length))
        For k = 0 To sentence.Length - 1
            b(2 + k) = CByte(AscW(sentence(k)))
        Next
        Return b
    End Function

    ''' <summary>Adds "*hh", the XOR of the characters after "$".</summary>
    Public Shared Function Nmea(body As String) As String
        Dim x As Integer = 0
        For Each ch In body.Substring(1)
            x = x Xor AscW(ch)
        Next
        Return body & "*" & x.ToString("X2")
    End Function

    ''' <summary>Sum of the bytes, mod 65536.</summary>
    Public Shared Function Checksum(data() As Byte, start As Integer, length As Integer) As Integer
        Dim acc As Integer = 0
        For k = start To start + length - 1
            acc = (acc + data(k)) And &HFFFF
        Next
        Return acc
    End Function

    Private Shared Function F(v As Double, fmt As String) As String
        Return v.ToString(fmt, CultureInfo.InvariantCulture)
    End Function
#End Region

#Region "derived values"
    Public Function TimeOf(i As Integer) As Date
        Return StartTime.AddSeconds(i * IntervalSeconds)
    End Function

    Public Function BeamAngleDeg() As Double
        Dim angles() As Double = {15.0, 20.0, 30.0, 0.0}
        Return angles(BeamAngleBits)
    End Function

    ''' <summary>Slant range along each beam to the bottom, cm.</summary>
    Public Function BottomRangeCm(i As Integer) As Integer
        Return CInt(DepthCm(i) / Math.Cos(BeamAngleDeg() * Math.PI / 180))
    End Function

    ''' <summary>Centre of cell c (from 0) below the transducer, cm.</summary>
    Public Function CellCentreCm(c As Integer) As Integer
        Return Bin1DistanceCm + c * CellSizeCm
    End Function

    ''' <summary>Boat position {latitude, longitude} in decimal degrees at ensemble i, from the
    ''' start position and the boat velocity (60 nautical miles per degree of latitude).</summary>
    Public Function PositionOf(i As Integer) As Double()
        Dim lat = StartLatitude, lon = StartLongitude
        For k = 0 To i - 1
            Dim v = BoatVelocity(k)
            lat += v(1) / 1000 * IntervalSeconds / 111120.0
            lon += v(0) / 1000 * IntervalSeconds / (111120.0 * Math.Cos(lat * Math.PI / 180))
        Next
        Return {lat, lon}
    End Function

    ''' <summary>Velocity word written for (ensemble, cell, beam 0-3), mm/s.</summary>
    Public Function VelocityWord(i As Integer, c As Integer, beam As Integer) As Integer
        If MarkCellsBelowBottom AndAlso CellCentreCm(c) > DepthCm(i) * 0.94 Then Return BAD
        Dim w = WaterVelocity(i, c), v = BoatVelocity(i)
        Select Case beam
            Case 0 : Return CInt(w(0) - v(0))
            Case 1 : Return CInt(w(1) - v(1))
            Case 2 : Return 10
            Case Else : Return 0
        End Select
    End Function
#End Region

#Region "blocks"
    Public Function FixedLeader() As Byte()
        Dim b = NewBlock(&H0, 59)
        b(2) = 51 : b(3) = 28                                       ' CPU firmware
        b(4) = CByte(FrequencyBits Or &H8 Or &H40 Or If(UpLooking, &H80, 0))   ' convex, attached
        b(5) = CByte(BeamAngleBits Or &H40)                         ' 4-beam janus
        b(6) = 0 : b(7) = 13 : b(8) = 4 : b(9) = CByte(Cells)
        Put16(b, 10, PingsPerEnsemble) : Put16(b, 12, CellSizeCm) : Put16(b, 14, BlankCm)
        b(16) = 1 : b(17) = 64 : b(18) = 5 : b(19) = 0 : Put16(b, 20, 2000)
        b(22) = 0 : b(23) = 0 : b(24) = 50                          ' TP
        b(25) = CByte((CoordinateBits << 3) Or &H7)                 ' EX
        Put16(b, 26, 0) : Put16(b, 28, 0)                           ' EA, EB
        b(30) = &H5D : b(31) = &H5D
        Put16(b, 32, Bin1DistanceCm) : Put16(b, 34, CellSizeCm)
        b(36) = 1 : b(37) = 5 : b(38) = 50
        Put16(b, 40, 0)
        For k = 0 To 7 : b(42 + k) = CByte(k + 1) : Next
        Put16(b, 50, 0) : b(52) = 255
        Put32(b, 54, SerialNumber)
        b(58) = CByte(BeamAngleDeg())
        Return b
    End Function

    Public Function VariableLeader(i As Integer) As Byte()
        Dim b = NewBlock(&H80, 65)
        Dim t = TimeOf(i)
        Dim n = FirstEnsembleNumber + i
        Put16(b, 2, n And &HFFFF) : b(11) = CByte((n >> 16) And &HFF)
        b(4) = CByte(t.Year Mod 100) : b(5) = CByte(t.Month) : b(6) = CByte(t.Day)
        b(7) = CByte(t.Hour) : b(8) = CByte(t.Minute) : b(9) = CByte(t.Second) : b(10) = CByte(t.Millisecond \ 10)
        Put16(b, 14, 1500) : Put16(b, 16, TransducerDepthDm)
        Put16(b, 18, CInt(HeadingDeg(i) * 100)) : Put16(b, 20, CInt(PitchDeg(i) * 100)) : Put16(b, 22, CInt(RollDeg(i) * 100))
        Put16(b, 24, 0) : Put16(b, 26, CInt(TemperatureC(i) * 100))
        b(30) = 50 : b(31) = 1 : b(32) = 2 : b(33) = 2
        b(34) = 100 : b(35) = 150                                   ' ADC transmit current, voltage
        Put32(b, 48, PressureDaPa(i))                               ' pressure, decapascal
        b(57) = CByte(t.Year \ 100) : b(58) = CByte(t.Year Mod 100) : b(59) = CByte(t.Month) : b(60) = CByte(t.Day)
        b(61) = CByte(t.Hour) : b(62) = CByte(t.Minute) : b(63) = CByte(t.Second) : b(64) = CByte(t.Millisecond \ 10)
        Return b
    End Function

    Public Function VelocityBlock(i As Integer) As Byte()
        Dim b = NewBlock(&H100, 2 + Cells * 8)
        For c = 0 To Cells - 1
            For beam = 0 To 3
                Put16(b, 2 + c * 8 + beam * 2, VelocityWord(i, c, beam))
            Next
        Next
        Return b
    End Function

    ''' <summary>Correlation (0200), echo (0300) or percent good (0400): one byte per beam per cell.</summary>
    Public Function ByteBlock(id As Integer, i As Integer) As Byte()
        Dim b = NewBlock(id, 2 + Cells * 4)
        For c = 0 To Cells - 1
            For beam = 0 To 3
                Dim v As Integer
                Select Case id
                    Case &H200 : v = 120
                    Case &H300 : v = Math.Max(20, 160 - 4 * c - beam)
                    Case Else : v = If(CoordinateBits = 3, If(beam = 3, 100, 0), 100)
                End Select
                b(2 + c * 4 + beam) = CByte(v)
            Next
        Next
        Return b
    End Function

    Public Function BottomTrackBlock(i As Integer) As Byte()
        Dim b = NewBlock(&H600, 85)
        Dim v = BoatVelocity(i)
        Dim r = BottomRangeCm(i)
        Put16(b, 2, 1) : b(6) = 220 : b(7) = 30 : b(9) = 5 : Put16(b, 10, 1000)
        For beam = 0 To 3
            Put16(b, 16 + beam * 2, r And &HFFFF)
            b(77 + beam) = CByte((r >> 16) And &HFF)
            b(32 + beam) = 220 : b(36 + beam) = 180 : b(40 + beam) = 100 : b(72 + beam) = 150
        Next
        Put16(b, 24, CInt(-v(0))) : Put16(b, 26, CInt(-v(1))) : Put16(b, 28, 0) : Put16(b, 30, 0)
        Put16(b, 44, 20) : Put16(b, 46, 80) : Put16(b, 48, 160)
        Put16(b, 70, 2000) : b(76) = 1
        Return b
    End Function

    Public Function GgaSentence(i As Integer) As String
        Dim p = PositionOf(i), t = TimeOf(i)
        Dim latD = Math.Floor(Math.Abs(p(0))), lonD = Math.Floor(Math.Abs(p(1)))
        Dim lat = F(latD * 100 + (Math.Abs(p(0)) - latD) * 60, "0000.000000")
        Dim lon = F(lonD * 100 + (Math.Abs(p(1)) - lonD) * 60, "00000.000000")
        Return Nmea(String.Format("$GPGGA,{0},{1},{2},{3},{4},4,12,0.8,10.000,M,36.700,M,1.0,0000",
                                  t.ToString("HHmmss.ff", CultureInfo.InvariantCulture), lat, If(p(0) < 0, "S", "N"), lon, If(p(1) < 0, "W", "E")))
    End Function

    Public Function VtgSentence(i As Integer) As String
        Dim v = BoatVelocity(i)
        Dim course = (Math.Atan2(v(0), v(1)) * 180 / Math.PI + 360) Mod 360
        Dim mps = Math.Sqrt(v(0) ^ 2 + v(1) ^ 2) / 1000
        Return Nmea(String.Format("$GPVTG,{0},T,,M,{1},N,{2},K,A", F(course, "0.00"), F(mps * 3600 / 1852, "0.000"), F(mps * 3.6, "0.000")))
    End Function

    Public Function DbtSentence(i As Integer) As String
        Dim m = DepthCm(i) / 100.0
        Return Nmea(String.Format("$SDDBT,{0},f,{1},M,{2},F", F(m / 0.3048, "0.00"), F(m, "0.00"), F(m / 1.8288, "0.00")))
    End Function

    Public Function HdtSentence(i As Integer) As String
        Return Nmea("$HEHDT," & F(HeadingDeg(i), "0.00") & ",T")
    End Function

    ''' <summary>The blocks of ensemble i, in file order.</summary>
    Public Function Blocks(i As Integer) As List(Of Byte())
        Dim list As New List(Of Byte()) From {FixedLeader(), VariableLeader(i), VelocityBlock(i),
            ByteBlock(&H200, i), ByteBlock(&H300, i), ByteBlock(&H400, i)}
        If WithBottomTrack Then list.Add(BottomTrackBlock(i))
        If ExtraBlocks IsNot Nothing Then list.AddRange(ExtraBlocks(i))
        If WithDbt Then list.Add(TextBlock(&H2100, DbtSentence(i), 38))
        If WithGga Then list.Add(TextBlock(&H2101, GgaSentence(i), 97))
        If WithVtg Then list.Add(TextBlock(&H2102, VtgSentence(i), 45))
        If WithHdt Then list.Add(TextBlock(&H2104, HdtSentence(i), 38))
        If EditBlocks IsNot Nothing Then EditBlocks(i, list)
        Return list
    End Function
#End Region

    ''' <summary>One ensemble: header, blocks, checksum.</summary>
    Public Function EnsembleBytes(i As Integer) As Byte()
        Dim list = Blocks(i)
        Dim headerLen = 6 + 2 * list.Count
        Dim total = headerLen + list.Sum(Function(x) x.Length)
        Dim ens(total + 1) As Byte
        ens(0) = &H7F : ens(1) = &H7F
        Put16(ens, 2, total)
        ens(5) = CByte(list.Count)
        Dim pos = headerLen
        For k = 0 To list.Count - 1
            Put16(ens, 6 + 2 * k, pos)
            Array.Copy(list(k), 0, ens, pos, list(k).Length)
            pos += list(k).Length
        Next
        Put16(ens, total, Checksum(ens, 0, total))
        Return ens
    End Function

    ''' <summary>All Count ensembles, back to back.</summary>
    Public Function Build() As Byte()
        Dim all As New List(Of Byte)
        For i = 0 To Count - 1
            all.AddRange(EnsembleBytes(i))
        Next
        Return all.ToArray
    End Function

    ''' <summary>Writes Build() to path and returns the path.</summary>
    Public Function Write(path As String) As String
        IO.File.WriteAllBytes(path, Build())
        Return path
    End Function

End Class
