''' <summary>
''' Reads a GGA position sentence stored as text inside an ensemble block and exposes its fields as
''' typed values, which TextDump then lists. Each property fetches the field array again through
''' GetRiverRayRawGGAItems. A property returns a fixed fallback when the array has fewer than 15
''' entries or its field is not numeric: 0 or an empty string for most fields, and 8888.88 for UTC.
''' The time properties are built on UTC, and TextDump calls every property in turn.
''' </summary>
Public Class NMEA204_RiverRayGGA
    Inherits BlockBase_Nmea

    Public Sub New(ByVal ms As System.IO.MemoryStream, ByVal ens_offset As Long, ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub


    Private Function GetRiverRayRawGGAItems() As String()
        ' Field array from the 94 bytes starting 14 bytes into the block, as GetRawItems splits
        ' it; the numbered comments below give each field's index in this array.
        Return Me.GetRawItems(Me.BlockOffset + 14, 94)
    End Function

    'item #1
    Public ReadOnly Property UTC_Time() As Date?
        Get
            Dim items As String()
            Dim d As Double

            d = Me.UTC
            ' UTC reports 8888.88 when the sentence has too few fields; 9999.99 is also treated as
            ' no time.
            If (d = 9999.99) Then
                Return Nothing
            End If
            If (d = 8888.88) Then
                Return Nothing
            End If
            Dim utc_d As Date
            ' A text that fails to parse gives Nothing. Only the time of day comes from the
            ' sentence. Example: 123456.7 formats as "123456.700" and parses to 12:34:56.700.
            If (Not Date.TryParseExact(d.ToString("000000.000"), "HHmmss.fff", Nothing, Globalization.DateTimeStyles.None, utc_d)) Then
                Return Nothing
            End If
            Return utc_d
        End Get
    End Property

    ''' <summary>
    ''' Seconds since midnight, computed from the hhmmss.sss number. The two marker values pass
    ''' through unchanged, so callers must test for them. Example: 123456.7 formats as "123456.700",
    ''' giving 12*3600 + 34*60 + 56.7 = 45296.7.
    ''' </summary>
    Public ReadOnly Property UTC_Sec() As Double
        Get
            Dim items As String()
            Dim tmp As Double

            tmp = Me.UTC
            If (tmp = 9999.99) Then
                Return tmp
            End If
            If (tmp = 8888.88) Then
                Return tmp
            End If
            Dim tim As String = tmp.ToString("000000.000")
            Dim dH As Double = 0.0
            Dim dM As Double = 0.0
            Dim dS As Double = 0.0
            ' A part that fails to parse counts as zero.
            Double.TryParse(tim.Substring(0, 2), dH)
            Double.TryParse(tim.Substring(2, 2), dM)
            Double.TryParse(tim.Substring(4), dS)
            dH *= 3600
            dM *= 60

            Return dH + dM + dS
        End Get
    End Property

    ''' <summary>
    ''' Field 1 as a raw hhmmss.sss number, for example 123456.7 for 12:34:56.7.
    ''' </summary>
    Public ReadOnly Property UTC() As Double
        Get
            Dim items As String()
            items = Me.GetRiverRayRawGGAItems()
            ' Every property requires at least 15 fields, up to index 14, before indexing into the
            ' array.
            If (items.Count < 15) Then
                Return 8888.88
            End If
            Dim tmp As Double
            ' The whole of field 1 is used; a value that does not parse leaves tmp at 0.
            Double.TryParse(items(1), tmp)
            Return tmp
        End Get
    End Property


    Public ReadOnly Property Latitude() As Double
        Get
            Dim items As String()

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return 0.0
            End If
            'item #2
            Dim tmp As String
            tmp = items(2)
            If (Not IsNumeric(tmp)) Then
                Return 0.0
            End If
            ' The raw ddmm.mmmm text is divided by 100 without converting the minutes, so
            ' "3530.1234" gives 35.301234, which keeps 30.1234 minutes in its decimal part. The
            ' text converts under the current culture, and the value stays positive because the
            ' hemisphere is held in NS.
            Return tmp / 100
        End Get
    End Property
    'item #3
    Public ReadOnly Property NS() As String
        Get
            Dim items As String()

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return String.Empty
            End If
            ' Hemisphere letter; Latitude does not apply it.
            Return items(3)
        End Get
    End Property

    Public ReadOnly Property Longitude() As Double
        Get
            Dim items As String()

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return 0.0
            End If
            'item #4
            Dim tmp As String
            tmp = items(4)
            If (Not IsNumeric(tmp)) Then
                Return 0.0
            End If
            ' Same scaling as Latitude: "13945.6789" gives 139.456789, with the minutes after the
            ' point. The sign stays positive, and the side is held in EW.
            Return tmp / 100

        End Get
    End Property
    'item #5
    Public ReadOnly Property EW() As String
        Get
            Dim items As String()

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return String.Empty
            End If
            Return items(5)
        End Get
    End Property

    'item #6 
    Public ReadOnly Property Quality() As Double
        Get
            Dim items As String()

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return 0.0
            End If
            Dim tmp As String
            tmp = items(6)
            If (Not IsNumeric(tmp)) Then
                Return 0.0
            End If
            ' The field text is converted to Double implicitly; the IsNumeric test above makes a
            ' non-numeric field give 0 instead of a conversion error.
            Return tmp
        End Get
    End Property

    'item #8 HDOP 
    Public ReadOnly Property HDOP() As Double
        Get
            Dim items As String()

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return 0.0
            End If
            Dim tmp As String
            tmp = items(8)
            If (Not IsNumeric(tmp)) Then
                Return 0.0
            End If
            Return tmp
        End Get
    End Property
    'item #7  Number of sat using
    Public ReadOnly Property NmbSat() As Double
        Get
            Dim items As String()
            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return 0.0
            End If
            Dim tmp As String
            tmp = items(7)
            If (Not IsNumeric(tmp)) Then
                Return 0.0
            End If
            Return tmp
        End Get
    End Property
    'item #9 Altitude
    Public ReadOnly Property Altitude() As Double
        Get
            Dim items As String()

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return 0.0
            End If
            Dim tmp As String
            tmp = items(9)
            If (Not IsNumeric(tmp)) Then
                Return 0.0
            End If
            Return tmp
        End Get
    End Property
    'item #10 Alt Unit
    Public ReadOnly Property AltUnit() As String
        Get
            Dim items As String()

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return String.Empty
            End If
            ' Unit letter after the altitude, returned as is.
            Return items(10)
        End Get
    End Property

    'item #11 Geoid
    Public ReadOnly Property Geoid() As Double
        Get
            Dim items As String()

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return 0.0
            End If
            Dim tmp As String
            tmp = items(11)
            If (Not IsNumeric(tmp)) Then
                Return 0.0
            End If
            Return tmp
        End Get
    End Property

    'item #12 Geoid unit
    Public ReadOnly Property GeoIdUnit() As String
        Get
            Dim items As String()

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return String.Empty
            End If
            Return items(12)
        End Get
    End Property
    'item #13  AgeDGPS
    Public ReadOnly Property AgeDGPS() As Double
        Get
            Dim items As String()

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return 0.0
            End If
            Dim tmp As String
            tmp = items(13)
            If (Not IsNumeric(tmp)) Then
                Return 0.0
            End If
            Return tmp
        End Get
    End Property

    'item #14  ref station ID
    Public ReadOnly Property RefStationId() As Integer
        Get
            Dim items As String()
            Dim tmp As String
            Dim i As Integer
            Dim dummy As Integer

            items = Me.GetRiverRayRawGGAItems()
            If (items.Count < 15) Then
                Return 0
            End If
            tmp = items(14)
            System.Diagnostics.Debug.Print($"tmp={tmp}")
            ' Field 14 carries the checksum after '*'. Only the text before it is parsed as the
            ' station ID, or the whole field when it has no '*'.
            i = tmp.IndexOf("*")
            If i >= 0 Then tmp = tmp.Substring(0, i)
            dummy = 0
            ' A failed parse leaves dummy at 0, so an empty ID and an unparsable one both give 0.
            Int32.TryParse(tmp, dummy)

            Return dummy
        End Get
    End Property
    ''' <summary>
    ''' Writes one line per key. UTC_Time prints as an empty value when it is Nothing, and the three
    ''' UTC forms let a reader compare the raw number with its conversions.
    ''' </summary>
    Public Overrides Function TextDump(ByVal width As Integer, ByVal delim As String) As String
        Dim sb As New Text.StringBuilder

        sb.AppendFormat("{0}{1}{2}", KeyStr("BlockOffset", width, delim), BlockOffset, vbNewLine)
        ' Absolute position in the memory stream of the data after the block's ID bytes.
        sb.AppendFormat("{0}{1}{2}", KeyStr("Address", width, delim), Me.EnsembleOffset + Me.BlockOffset + Me.ID_BYTES, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("DataLength", width, delim), Me.DataLength, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("RiverRayGGA-TX", width, delim), Me.ALLText, vbNewLine)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("RiverRayGGA-UTC(Sec)", width, delim), Me.UTC_Sec, vbNewLine)
        sb.AppendFormat("{0}{1:HH:mm:ss.fff}{2}", KeyStr("RiverRayGGA-UTC(Datetime)", width, delim), Me.UTC_Time, vbNewLine)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("RiverRayGGA-UTC", width, delim), Me.UTC, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("Latitude", width, delim), Me.Latitude, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*NS", width, delim), Me.NS, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("Longitude", width, delim), Me.Longitude, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*EW", width, delim), Me.EW, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("Quality", width, delim), Me.Quality, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("NmbSat", width, delim), Me.NmbSat, vbNewLine)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("*HDOP", width, delim), Me.HDOP, vbNewLine)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("Hightsea", width, delim), Me.Altitude, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*AltUnit", width, delim), Me.AltUnit, vbNewLine)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("GPSgeoid", width, delim), Me.Geoid, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*GeoidUnit", width, delim), Me.GeoIdUnit, vbNewLine)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("*AgeDGPS", width, delim), Me.AgeDGPS, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*RefStationId ", width, delim), Me.RefStationId, vbNewLine)

        sb.AppendLine("")

        Return sb.ToString()
    End Function

End Class
