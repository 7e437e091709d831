''' <summary>
''' Reads a GPS GGA sentence stored as text in the ensemble stream and exposes its comma-separated
''' fields as typed properties. Each property calls GetRawItems, which reads LENGTH_RAW_DATA bytes
''' just past the block's ID bytes and splits them on commas, so nothing is cached and every access
''' re-reads the stream. NmbSat acts as the gate: it returns 0 unless the split yields at least 15
''' items, and every other field property returns 0 or an empty string when NmbSat is below 1.
''' UTC_Sec and UTC_Time derive from UTC, and TextDump writes the raw text followed by every
''' property.
''' </summary>
Public Class Block2101_GPS_GGA

    Inherits BlockBase

    ''' <summary>
    ''' Fixed byte count of the text region; GetRawItems and TextDump both read exactly this many
    ''' bytes after the ID bytes, so whatever follows the sentence inside this span ends up in the
    ''' last split item.
    ''' </summary>
    Const LENGTH_RAW_DATA As Integer = 94

    ''' <summary>
    ''' Only hands the stream and offsets to BlockBase; no parsing happens until a property is read.
    ''' </summary>
    Sub New(ByVal ms As IO.MemoryStream, ByVal ens_offset As Long, ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub

    ''' <summary>
    ''' Zero-based positions of the items after splitting on commas; Header is the text before the
    ''' first comma, and the order follows the GGA field layout.
    ''' </summary>
    Private Enum ItemTypeGGA
        Header = 0
        UTC = 1
        Latitude = 2
        NS = 3
        Longitude = 4
        EW = 5
        Quality = 6
        NmbSat = 7
        HDOP = 8
        Altitude = 9
        AltUnit = 10
        Geoid = 11
        GeoidUnit = 12
        AgeDGPS = 13
        RefStationId = 14

    End Enum
    Private Function GetRawItems() As String()
        ' Split keeps empty entries, so a blank field still occupies its slot and the later
        ' indices stay aligned.
        Return MyBase.RawString(BlockOffset + ID_BYTES, LENGTH_RAW_DATA).Split(Char.Parse(","))
    End Function
    Public ReadOnly Property UTC_Sec() As Double
        Get
            Dim dblUTC As Double = Me.UTC
            ' These two values pass through unchanged instead of being converted to seconds.
            If dblUTC = 9999.99 OrElse dblUTC = 8888.88 Then Return dblUTC
            ' Formatting with six integer digits restores leading zeros, so digits 0-1 are hours,
            ' 2-3 minutes and the rest seconds; e.g. 123456.789 gives 12*3600 + 34*60 + 56.789 =
            ' 45296.789.
            Dim timeText As String = dblUTC.ToString("000000.000")
            Dim hoursSec As Double = System.Convert.ToDouble(timeText.Substring(0, 2)) * 3600
            Dim minutesSec As Double = System.Convert.ToDouble(timeText.Substring(2, 2)) * 60
            Dim secSec As Double = System.Convert.ToDouble(timeText.Substring(4))
            Return hoursSec + minutesSec + secSec
        End Get
    End Property
    Public ReadOnly Property UTC_Time() As DateTime
        Get
            Dim dblUTC As Double = Me.UTC
            ' Nothing for a DateTime yields its default value, which TextDump prints as
            ' 00:00:00.000.
            If dblUTC = 9999.99 OrElse dblUTC = 8888.88 Then Return Nothing
            Dim convTime As DateTime
            ' The Boolean result is ignored, so on failure convTime keeps DateTime's default
            ' value; with a time-only format and DateTimeStyles.None the date part is the current
            ' date.
            DateTime.TryParseExact(dblUTC.ToString("000000.000"), "HHmmss.fff", Nothing, Globalization.DateTimeStyles.None, convTime)
            Return convTime
        End Get
    End Property
    'ǎ標なので十の位以下は秒＋小数点以下
    Public ReadOnly Property UTC() As Double
        Get
            ' With no satellites, or too few items, UTC is 0, which UTC_Sec turns into 0 seconds
            ' and UTC_Time into midnight.
            If Me.NmbSat < 1 Then
                Return 0
            End If
            Dim d As Double
            ' An empty or non-numeric field leaves d at 0, because TryParse writes 0 on failure.
            Double.TryParse(Me.GetRawItems()(ItemTypeGGA.UTC), d)
            Return d
        End Get
    End Property

    Public ReadOnly Property Latitude() As Double
        Get
            If Me.NmbSat < 1 Then
                Return 0
            End If
            Dim d As Double = 0
            Dim items As String() = Me.GetRawItems()
            Double.TryParse(items(ItemTypeGGA.Latitude), d)
            ' Dividing by 100 only moves the decimal point: 3539.1234 becomes 35.391234, degrees
            ' in the integer part and the minutes digits after it; the hemisphere comes from NS,
            ' not from the sign.
            Return d / 100
        End Get
    End Property

    Public ReadOnly Property Longitude() As Double
        Get
            If Me.NmbSat < 1 Then
                Return 0
            End If
            Dim d As Double = 0
            Dim items As String() = Me.GetRawItems()
            Double.TryParse(items(ItemTypeGGA.Longitude), d)
            ' Same shift as Latitude with a three-digit degree part: 13945.5 becomes 139.455; the
            ' hemisphere comes from EW.
            Return d / 100
        End Get
    End Property
    Public ReadOnly Property Quality() As Integer
        Get
            If Me.NmbSat < 1 Then
                Return 0
            End If
            Dim i As Integer = 0
            Dim items As String() = Me.GetRawItems()
            Integer.TryParse(items(ItemTypeGGA.Quality), i)
            Return i
        End Get
    End Property
    Public ReadOnly Property NmbSat() As Double
        Get
            Dim itms As String() = Me.GetRawItems()
            ' Returning 0 for fewer than 15 items makes every gated property fall back to 0 or
            ' empty, which also keeps them from indexing past the end of the array.
            If itms.Count < 15 Then
                Return 0
            End If
            Dim i As Integer = 0
            ' The count is parsed as Integer and widened to the Double return type, so "08" gives
            ' 8.0.
            Integer.TryParse(itms(ItemTypeGGA.NmbSat), i)
            Return i
        End Get
    End Property
    Public ReadOnly Property Altitude() As Double
        Get
            If Me.NmbSat < 1 Then
                Return 0
            End If
            Dim d As Double = 0
            Dim items As String() = Me.GetRawItems()
            Double.TryParse(items(ItemTypeGGA.Altitude), d)
            Return d
        End Get
    End Property
    Public ReadOnly Property Geoid() As Double
        Get
            If Me.NmbSat < 1 Then
                Return 0
            End If
            Dim d As Double = 0
            Dim items As String() = Me.GetRawItems()
            Double.TryParse(items(ItemTypeGGA.Geoid), d)
            Return d
        End Get
    End Property
    Public ReadOnly Property NS() As String
        Get
            If Me.NmbSat < 1 Then
                Return String.Empty
            End If
            ' The field text is returned as-is, so it is empty when the sentence leaves the field
            ' blank.
            Return Me.GetRawItems()(ItemTypeGGA.NS)
        End Get
    End Property
    Public ReadOnly Property EW() As String
        Get
            If Me.NmbSat < 1 Then
                Return String.Empty
            End If
            Return Me.GetRawItems()(ItemTypeGGA.EW)
        End Get
    End Property
    Public ReadOnly Property HDOP() As Double
        Get
            If Me.NmbSat < 1 Then
                Return 0
            End If
            Dim d As Double = 0
            Dim items As String() = Me.GetRawItems()
            Double.TryParse(items(ItemTypeGGA.HDOP), d)
            Return d
        End Get
    End Property
    Public ReadOnly Property AltUnit() As String
        Get
            If Me.NmbSat < 1 Then
                Return String.Empty
            End If
            Return Me.GetRawItems()(ItemTypeGGA.AltUnit)
        End Get
    End Property
    Public ReadOnly Property GeoidUnit() As String
        Get
            If Me.NmbSat < 1 Then
                Return String.Empty
            End If
            Return Me.GetRawItems()(ItemTypeGGA.GeoidUnit)
        End Get
    End Property
    Public ReadOnly Property AgeDGPS() As Double
        Get
            If Me.NmbSat < 1 Then
                Return 0
            End If
            Dim d As Double = 0
            Dim items As String() = Me.GetRawItems()
            Double.TryParse(items(ItemTypeGGA.AgeDGPS), d)
            Return d
        End Get
    End Property
    Public ReadOnly Property RefStationId() As Integer
        Get
            If Me.NmbSat < 1 Then
                Return 0
            End If
            Dim s1 As String = Me.GetRawItems()(ItemTypeGGA.RefStationId)
            ' The last field carries the station ID followed by "*" and the checksum. Only the
            ' part before "*" is parsed, or the whole field when it has no "*".
            Dim index As Integer = s1.IndexOf("*")
            Dim value As String = If(index < 0, s1, s1.Substring(0, index))
            Dim i As Integer = 0
            ' A station ID that fails to parse, including an empty one, yields 0.
            Integer.TryParse(value, i)

            Return i
        End Get

    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New System.Text.StringBuilder
        ' The raw text is read again here instead of through GetRawItems so the dump shows it
        ' unsplit.
        Dim rawstr As String = MyBase.RawString(BlockOffset + ID_BYTES, LENGTH_RAW_DATA)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("TEXT", width, delim), rawstr, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", MyBase.KeyStr("GPSTime_sec", width, delim), Me.UTC_Sec, vbCrLf)
        ' Only the time of day is printed, so the date part filled in by UTC_Time does not appear.
        sb.AppendFormat("{0}{1:HH:mm:ss.fff}{2}", MyBase.KeyStr("GPSTime_Datetime", width, delim), Me.UTC_Time, vbCrLf)

        sb.AppendFormat("{0}{1:0.000}{2}", MyBase.KeyStr("*UTC", width, delim), Me.UTC, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("Latitude", width, delim), Me.Latitude, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("*NS", width, delim), Me.NS, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("Longitude", width, delim), Me.Longitude, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("*EW", width, delim), Me.EW, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("Quality", width, delim), Me.Quality, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("NmbSat", width, delim), Me.NmbSat, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("*HDOP", width, delim), Me.HDOP, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("Altitude", width, delim), Me.Altitude, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("*AltUnit", width, delim), Me.AltUnit, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("Geoid", width, delim), Me.Geoid, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("*GeoidUnit", width, delim), Me.GeoidUnit, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("*AgeDGPS", width, delim), Me.AgeDGPS, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("*RefStationId ", width, delim), Me.RefStationId, vbCrLf)
        Return sb.ToString()
    End Function


End Class
