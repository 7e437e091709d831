Imports System.IO
Imports System.Text

''' <summary>
''' Record whose data is GGA sentence text. Every property re-reads and re-splits the text, and all
''' fields except NmbSat fall back to zero or empty when the satellite count is below one.
''' </summary>
Public Class NMEA004_InternalGGA
    Inherits BlockBase_Nmea


    ''' <summary>
    ''' Indexing the result needs at least as many comma fields as the index used, otherwise
    ''' IndexOutOfRangeException is thrown.
    ''' </summary>
    Private Function GetInternalGGARawItems() As String()
        ' The data text starts 14 bytes past BlockOffset and spans DataLength bytes. Nothing is
        ' cached, so a guarded property fetches the items twice: once inside NmbSat and once for
        ' its own field. TextDump repeats this for every line it prints.
        Return Me.GetRawItems(Me.BlockOffset + 14, Me.DataLength)
    End Function

    ''' <summary>
    ''' Gives the seconds of the day, built from the hhmmss.fff digits of UTC. There is no range
    ''' check, so minutes or seconds above 59 are still added in as they stand.
    ''' </summary>
    Public ReadOnly Property UTC_Sec As Double
        Get
            Dim dblTime = UTC
            ' 9999.99 and 8888.88 are passed through unchanged as markers, not converted to
            ' seconds.
            If dblTime = 9999.99 _
        OrElse dblTime = 8888.88 Then
                Return dblTime
            Else
                ' Padding gives a fixed hhmmss.fff layout before slicing; e.g. 123456.789 gives
                ' 12*3600 + 34*60 + 56.789 = 45296.789 seconds. A zero UTC from the satellite
                ' guard gives 0.
                Dim tmp = dblTime.ToString("000000.000")
                Dim hr = Convert.ToDouble(tmp.Substring(0, 2))
                Dim min = Convert.ToDouble(tmp.Substring(2, 2))
                ' Substring(4) takes everything after the minutes, so the seconds keep their
                ' fractional part.
                Dim sec = Convert.ToDouble(tmp.Substring(4))
                Return hr * 3600 + min * 60 + sec
            End If
        End Get
    End Property
    ''' <summary>
    ''' Gives the time-of-day form of UTC, which TextDump prints with an HH:mm:ss.fff pattern.
    ''' </summary>
    Public ReadOnly Property UTC_Time As DateTime
        Get
            Dim dblTime = UTC
            If dblTime = 9999.99 _
       OrElse dblTime = 8888.88 Then
                ' Nothing for a non-nullable DateTime is DateTime.MinValue, so a marker time
                ' prints as 00:00:00.000.
                Return Nothing
            Else
                Dim tmp = dblTime.ToString("000000.000")
                ' The pattern has no date part and DateTimeStyles.None is used, so a successful
                ' parse carries the current date. An hour of 24 or more, or minutes or seconds of
                ' 60 or more, fails the parse; for example, 123456.789 gives 12:34:56.789.
                Dim dte As Date
                ' A failed parse also leaves MinValue. Only the time of day comes from the record;
                ' the date part does not.
                DateTime.TryParseExact(tmp, "HHmmss.fff", Nothing, Globalization.DateTimeStyles.None, dte)
                Return dte
            End If
        End Get
    End Property
    ''' <summary>
    ''' Gives the raw hhmmss.sss value as one number; for example, text 123456.789 gives 123456.789.
    ''' Unparsable text gives 0 because TryParse leaves result at zero.
    ''' </summary>
    Public ReadOnly Property UTC As Double
        Get
            Dim result As Double
            ' With no satellites this is 0, not one of the marker values.
            If Me.NmbSat < 1 Then Return 0.0
            Double.TryParse(Me.GetInternalGGARawItems()(ItemTypeGGA.UTC), result)
            Return result
        End Get
    End Property

    Public ReadOnly Property Latitude As Double
        Get
            If Me.NmbSat < 1 Then Return 0.0
            Dim items = GetInternalGGARawItems()
            Dim val As Double = 0
            ' A missing or non-numeric field also returns 0, the same as the no-satellite case, so
            ' 0 alone does not tell the two apart.
            Double.TryParse(items(ItemTypeGGA.Latitude), val)
            ' Dividing by 100 only moves the decimal point: 3540.1234 becomes 35.401234, with
            ' degrees in the integer part and minutes still packed in the fraction.
            Return val / 100
        End Get
    End Property

    Public ReadOnly Property Longitude As Double
        Get
            If Me.NmbSat < 1 Then Return 0.0
            Dim items = GetInternalGGARawItems()
            Dim val As Double = 0
            ' For example, 13945.5678 becomes 139.455678.
            Double.TryParse(items(ItemTypeGGA.Longitude), val)
            ' The sign is not applied here; EW holds the hemisphere letter.
            Return val / 100
        End Get
    End Property

    Public ReadOnly Property Quality As Integer
        Get
            If Me.NmbSat < 1 Then Return 0
            Dim items = GetInternalGGARawItems()
            Dim result As Integer = 0
            ' The field must be plain integer text; a blank or decimal text such as 1.0 leaves 0.
            Integer.TryParse(items(ItemTypeGGA.Quality), result)
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Declared as Double but filled from Integer.TryParse. A decimal text such as 8.0 therefore
    ''' yields 0, and that in turn blanks every guarded property of this record.
    ''' </summary>
    Public ReadOnly Property NmbSat As Double
        Get
            ' Not guarded, because the other properties use it as their gate; a missing or
            ' non-numeric field gives 0.
            Dim items = GetInternalGGARawItems()
            Dim val As Integer = 0
            Integer.TryParse(items(ItemTypeGGA.NmbSat), val)
            Return val

        End Get
    End Property

    Public ReadOnly Property Altitude As Double
        Get
            If Me.NmbSat < 1 Then Return 0.0
            Dim items = GetInternalGGARawItems()
            Dim val As Double = 0
            ' Taken as written with no unit conversion; the unit letter is kept separately in
            ' AltUnit.
            Double.TryParse(items(ItemTypeGGA.Altitude), val)
            Return val
        End Get
    End Property

    Public ReadOnly Property Geoid As Double
        Get
            If Me.NmbSat < 1 Then Return 0.0
            Dim items = GetInternalGGARawItems()
            Dim val As Double = 0
            ' Geoid gets the same parse-or-zero treatment as Altitude, with its unit in GeoidUnit.
            Double.TryParse(items(ItemTypeGGA.Geoid), val)
            Return val
        End Get
    End Property

    Public ReadOnly Property NS As String
        Get
            If Me.NmbSat < 1 Then Return String.Empty
            ' Returned as the raw field text, with no check that it is a single N or S.
            Return Me.GetInternalGGARawItems()(ItemTypeGGA.NS)
        End Get
    End Property

    Public ReadOnly Property EW As String
        Get
            If Me.NmbSat < 1 Then Return String.Empty
            Return GetInternalGGARawItems()(ItemTypeGGA.EW)
        End Get
    End Property

    Public ReadOnly Property HDOP As Double
        Get
            If Me.NmbSat < 1 Then Return 0.0
            Dim items = GetInternalGGARawItems()
            Dim val As Double = 0
            ' A failed parse leaves 0, which is indistinguishable from a real HDOP of 0.
            Double.TryParse(items(ItemTypeGGA.HDOP), val)
            Return val
        End Get
    End Property

    Public ReadOnly Property AltUnit As String
        Get
            If Me.NmbSat < 1 Then Return String.Empty
            ' Raw field text, unchecked, like NS and EW.
            Return Me.GetInternalGGARawItems()(ItemTypeGGA.AltUnit)
        End Get
    End Property

    Public ReadOnly Property GeoidUnit As String
        Get
            If Me.NmbSat < 1 Then Return String.Empty
            Return Me.GetInternalGGARawItems()(ItemTypeGGA.GeoIdUnit)
        End Get
    End Property

    Public ReadOnly Property AgeDGPS As Double
        Get
            If Me.NmbSat < 1 Then Return 0.0
            Dim items = GetInternalGGARawItems()
            Dim val As Double = 0
            ' An empty age field parses to 0.
            Double.TryParse(items(ItemTypeGGA.AgeDGPS), val)
            Return val
        End Get
    End Property

    Public ReadOnly Property RefStationId As Integer
        Get
            If Me.NmbSat < 1 Then Return 0
            Dim items = GetInternalGGARawItems()
            ' The station id is the last field, so it carries the checksum suffix; for example,
            ' 0012*6A gives 12, and a bare 0012 also gives 12.
            Dim val = items(ItemTypeGGA.RefStationId)
            ' The part before "*" is parsed, or the whole field when it has no "*".
            Dim idx = val.IndexOf(LASTCODE_GPSGGA)
            Dim str = If(idx < 0, val, val.Substring(0, idx))
            Dim result As Integer = 0
            Integer.TryParse(str, result)
            Return result

        End Get
    End Property


    ''' <summary>
    ''' The class keeps no fields of its own; every property recomputes from base-class reads each
    ''' time it is called.
    ''' </summary>
    Public Sub New(
            ByVal ms As MemoryStream,
            ByVal ens_offset As Long,
            ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub


    ''' <summary>
    ''' Writes one key/value line per field in a fixed order, each ending in vbCrLf, then a blank
    ''' line. Each key's layout comes from KeyStr with the given width and delim.
    ''' </summary>
    Public Overrides Function TextDump(
            ByVal width As Integer,
            ByVal delim As String) As String

        Dim sb As New StringBuilder()
        sb.AppendFormat("{0}{1}{2}", KeyStr("BlockOffset", width, delim), Me.BlockOffset, vbCrLf)
        ' Address sums the ensemble offset, BlockOffset and ID_BYTES, whereas the line above
        ' prints BlockOffset alone.
        sb.AppendFormat("{0}{1}{2}",
                        KeyStr("Address", width, delim),
                        EnsembleOffset + BlockOffset + ID_BYTES,
                        vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("DataLength", width, delim), Me.DataLength, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("InternalGGA-TX", width, delim), Me.ALLText, vbCrLf)
        ' UTC_Sec, UTC_Time and UTC each read UTC again, and each of those calls first goes
        ' through NmbSat.
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("INGGA-UTC(Sec)", width, delim), Me.UTC_Sec, vbCrLf)
        sb.AppendFormat("{0}{1:HH:mm:ss.fff}{2}", KeyStr("INGGA-UTC(Datetime)", width, delim), Me.UTC_Time, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("INGGA-UTC", width, delim), Me.UTC, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("Latitude", width, delim), Me.Latitude, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*NS", width, delim), Me.NS, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("Longitude", width, delim), Me.Longitude, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*EW", width, delim), Me.EW, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("Quality", width, delim), Me.Quality, vbCrLf)
        ' Printed without a format, so the Double shows as a whole number such as 8.
        sb.AppendFormat("{0}{1}{2}", KeyStr("NmbSat", width, delim), Me.NmbSat, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("*HDOP", width, delim), Me.HDOP, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("Altitude", width, delim), Me.Altitude, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*AltUnit", width, delim), Me.AltUnit, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("Geoid", width, delim), Me.Geoid, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*GeoidUnit", width, delim), Me.GeoidUnit, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("*AgeDGPS", width, delim), Me.AgeDGPS, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*RefStationId ", width, delim), Me.RefStationId, vbCrLf)

        ' AppendLine("") adds only a line break, which leaves a blank line after the record.
        sb.AppendLine("")
        Return sb.ToString()
    End Function

End Class


''' <summary>
''' Record with GGA values at fixed byte offsets from the data start (BlockOffset + 14). There is no
''' satellite-count guard.
''' </summary>
Public Class NMEA104_ExternalGGA
    Inherits BlockBase_Nmea

    ''' <summary>
    ''' Uses the same conversion as the internal record. Here, however, 8888.88 arrives when the ten
    ''' characters hold no number, so it passes through as a marker and is not converted as a time.
    ''' </summary>
    Public ReadOnly Property UTC_Sec As Double
        Get
            Dim dblTime = UTC
            If dblTime = 9999.99 _
        OrElse dblTime = 8888.88 Then
                Return dblTime
            Else
                Dim tmp = dblTime.ToString("000000.000")
                Dim hr = Convert.ToDouble(tmp.Substring(0, 2))
                Dim min = Convert.ToDouble(tmp.Substring(2, 2))
                Dim sec = Convert.ToDouble(tmp.Substring(4))
                Return hr * 3600 + min * 60 + sec
            End If
        End Get
    End Property

    ''' <summary>
    ''' Nullable here, so the 8888.88 marker gives a null that TextDump prints as an empty value,
    ''' unlike the MinValue of the internal record.
    ''' </summary>
    Public ReadOnly Property UTC_Time As DateTime?
        Get
            ' Both marker values give Nothing.
            Dim dblTime = UTC
            If dblTime = 9999.99 _
        OrElse dblTime = 8888.88 Then
                Return Nothing
            Else
                Dim tmp = dblTime.ToString("000000.000")
                Dim dte As Date
                ' As in the internal record, the date is not taken from the record. A failed parse
                ' still returns a MinValue date here, not Nothing.
                DateTime.TryParseExact(tmp, "HHmmss.fff", Nothing, Globalization.DateTimeStyles.None, dte)
                Return dte
            End If
        End Get
    End Property

    ''' <summary>
    ''' The value is read as text from 14 + AddressIndexGGA.UTC bytes past BlockOffset.
    ''' </summary>
    Public ReadOnly Property UTC As Double
        Get
            ' Ten characters are read; all ten are used when they form a number.
            Dim tmp = Me.RawString(BlockOffset + 14 + AddressIndexGGA.UTC, 10)
            ' t0, t1 and t2 are prefixes of 10, 9 and 6 characters of the same text.
            Dim t0 = tmp ' incl .sss
            Dim t1 = tmp.Substring(0, 9) ' incl .ss
            Dim t2 = tmp.Substring(0, 6)
            Dim val = String.Empty
            ' Prefers the ten-character form with a fraction, then nine characters, then six digits
            ' alone; anything else returns the 8888.88 marker.
            If IsNumeric(t0) Then
                ' For example, 123456.789 is taken whole; 123456.78X falls back to the
                ' nine-character 123456.78; and 123456abcd gives 123456.
                val = t0
            ElseIf IsNumeric(t1) Then
                val = t1
            ElseIf IsNumeric(t2) Then
                val = t2
            Else
                ' This value is what UTC_Sec passes through and what TextDump prints as 8888.880.
                Return 8888.88

            End If

            Dim result = Convert.ToDouble(val)
            Return result
        End Get
    End Property
    ''' <summary>
    ''' Numeric64 reads the stored number and HFfunctions.HnskDegrees converts it, unlike the
    ''' internal record, which divides text by 100.
    ''' </summary>
    Public ReadOnly Property Latitude As Double
        Get
            ' Latitude spans bytes 17 to 24 of the data; the NS letter follows at 25.
            Return HFfunctions.HnskDegrees(Numeric64(Me.BlockOffset + 14 + AddressIndexGGA.Latitude))

        End Get
    End Property

    ''' <summary>
    ''' A single character returned as read, with no check against N or S.
    ''' </summary>
    Public ReadOnly Property NS As String
        Get
            Return Me.RawString(Me.BlockOffset + 14 + AddressIndexGGA.NS, 1)
        End Get
    End Property
    ''' <summary>
    ''' Follows the same Numeric64 and HnskDegrees path as Latitude; the hemisphere is left in EW
    ''' and not applied as a sign.
    ''' </summary>
    Public ReadOnly Property Longitude As Double
        Get
            Return HFfunctions.HnskDegrees(Numeric64(Me.BlockOffset + 14 + AddressIndexGGA.Longitude))
        End Get
    End Property

    Public ReadOnly Property EW As String
        Get
            ' A single character read at AddressIndexGGA.EW and not validated.
            Return Me.RawString(Me.BlockOffset + 14 + AddressIndexGGA.EW, 1)
        End Get
    End Property

    Public ReadOnly Property Quality As Integer
        Get
            ' Read with UInt8, so the value lies between 0 and 255.
            Return Me.UInt8(BlockOffset + 14 + AddressIndexGGA.Quality)
        End Get
    End Property


    Public ReadOnly Property NmbSat As Integer
        Get
            ' Read with UInt8 (0 to 255) and returned as Integer. Nothing in this record gates on
            ' it, so a count of 0 still shows every other field.
            Return Me.UInt8(BlockOffset + 14 + AddressIndexGGA.NmbSat)
        End Get
    End Property

    Public ReadOnly Property HDOP As Double
        Get
            ' HDOP, Altitude, Geoid and AgeDGPS are all read with Numeric32; only their positions
            ' in AddressIndexGGA differ.
            Return Me.Numeric32(BlockOffset + 14 + AddressIndexGGA.HDOP)
        End Get
    End Property

    Public ReadOnly Property Altitude As Double
        Get
            Return Me.Numeric32(BlockOffset + 14 + AddressIndexGGA.Altitude)
        End Get
    End Property

    Public ReadOnly Property AltUnit As String
        Get
            ' A single character, such as the unit letter following Altitude, read as it stands.
            Return Me.RawString(Me.BlockOffset + 14 + AddressIndexGGA.AltUnit, 1)
        End Get
    End Property


    Public ReadOnly Property Geoid As Double
        Get
            Return Me.Numeric32(BlockOffset + 14 + AddressIndexGGA.Geoid)
        End Get
    End Property

    Public ReadOnly Property GeoidUnit As String
        Get
            ' A single character, read like AltUnit.
            Return Me.RawString(Me.BlockOffset + 14 + AddressIndexGGA.GeoidUnit, 1)
        End Get
    End Property

    Public ReadOnly Property AgeDGPS As Double
        Get
            Return Me.Numeric32(BlockOffset + 14 + AddressIndexGGA.AgeDGPS)
        End Get
    End Property

    Public ReadOnly Property RefStationId As Integer
        Get
            ' Two bytes at offset 55, the last field of the GGA layout.
            Return Me.SInt16(BlockOffset + 14 + AddressIndexGGA.RefStationId)
        End Get
    End Property


    ''' <summary>
    ''' Only forwards the stream and offsets to the base; every property above reads through the
    ''' base on each call.
    ''' </summary>
    Public Sub New(
            ByVal ms As MemoryStream,
            ByVal ens_offset As Long,
            ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub


    ''' <summary>
    ''' Prints the same field order as the internal record, with EXGGA keys; a null UTC_Time leaves
    ''' its value empty.
    ''' </summary>
    Public Overrides Function TextDump(
            ByVal width As Integer,
            ByVal delim As String) As String

        Dim sb As New StringBuilder()
        sb.AppendFormat("{0}{1}{2}", KeyStr("BlockOffset", width, delim), Me.BlockOffset, vbCrLf)
        sb.AppendFormat("{0}{1}{2}",
                        KeyStr("Address", width, delim),
                        EnsembleOffset + BlockOffset + ID_BYTES,
                        vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("DataLength", width, delim), Me.DataLength, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("ExternalGGA-TX", width, delim), Me.ALLText, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("EXGGA-UTC(Sec)", width, delim), Me.UTC_Sec, vbCrLf)
        sb.AppendFormat("{0}{1:HH:mm:ss.fff}{2}", KeyStr("EXGGA-UTC(Datetime)", width, delim), Me.UTC_Time, vbCrLf)
        ' An unreadable time shows here as 8888.880.
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("*EXGGA-UTC", width, delim), Me.UTC, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("Latitude", width, delim), Me.Latitude, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*NS", width, delim), Me.NS, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("Longitude", width, delim), Me.Longitude, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*EW", width, delim), Me.EW, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("Quality", width, delim), Me.Quality, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("NmbSat", width, delim), Me.NmbSat, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("*HDOP", width, delim), Me.HDOP, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("Altitude", width, delim), Me.Altitude, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*AltUnit", width, delim), Me.AltUnit, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("Geoid", width, delim), Me.Geoid, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*GeoidUnit", width, delim), Me.GeoidUnit, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("*AgeDGPS", width, delim), Me.AgeDGPS, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*RefStationId", width, delim), Me.RefStationId, vbCrLf)
        sb.AppendLine("")
        Return sb.ToString()
    End Function

End Class


''' <summary>
''' Record with VTG course and speed values at fixed byte offsets from the data start.
''' </summary>
Public Class NMEA105_ExternalVTG
    Inherits BlockBase_Nmea


    ''' <summary>
    ''' Element 0 is unused. Element 1 is the east component (sine of the true course) and element 2
    ''' the north component (cosine).
    ''' </summary>
    Public ReadOnly Property GPSVTG_VEL As Double()
        Get
            ' Dim result(2) sets the upper bound to 2, giving three elements.
            Dim result(2) As Double
            ' km/h * 100000 / 3600 gives cm/s; e.g. 36 km/h gives 1000, and a course of 0 gives
            ' east 0, north 1000. The knots field is not used.
            Dim vel = Me.SpdOverGroundKmh * 100000 / 3600
            ' Sin takes the east share and Cos the north share of vel after COGTRUE is scaled by
            ' HFfunctions.Radian. The two components' squares always sum to vel squared, whatever
            ' the course.
            result(1) = vel * Math.Sin(Me.COGTRUE * HFfunctions.Radian)
            result(2) = vel * Math.Cos(Me.COGTRUE * HFfunctions.Radian)

            Return result
        End Get
    End Property

    Public ReadOnly Property COGTRUE As Double
        Get
            ' Read with Numeric32 and also used as the course for GPSVTG_VEL.
            Return Me.Numeric32(BlockOffset + 14 + AddressIndexVTG.COGTrue)
        End Get
    End Property

    Public ReadOnly Property TrueIndicator As String
        Get
            ' A single indicator character, not checked.
            Return Me.RawString(Me.BlockOffset + 14 + AddressIndexVTG.TrueIndicator, 1)
        End Get
    End Property

    Public ReadOnly Property COGMagn As Double
        Get
            ' Magnetic course is printed only; GPSVTG_VEL uses the true course.
            Return Me.Numeric32(BlockOffset + 14 + AddressIndexVTG.COGMagn)
        End Get
    End Property

    Public ReadOnly Property MagnIndicator As String
        Get
            Return Me.RawString(Me.BlockOffset + 14 + AddressIndexVTG.MagnIndicator, 1)
        End Get
    End Property

    Public ReadOnly Property SpdOverGroundKts As Double
        Get
            ' Printed only; it takes no part in GPSVTG_VEL.
            Return Me.Numeric32(BlockOffset + 14 + AddressIndexVTG.SpdOverGroundKts)
        End Get
    End Property

    Public ReadOnly Property KtsIndicator As String
        Get
            Return Me.RawString(Me.BlockOffset + 14 + AddressIndexVTG.KtsIndicator, 1)
        End Get
    End Property
    Public ReadOnly Property SpdOverGroundKmh As Double
        Get
            ' Feeds GPSVTG_VEL; a speed of 0 gives both components 0 whatever the course.
            Return Me.Numeric32(BlockOffset + 14 + AddressIndexVTG.SpdOverGroundKmh)
        End Get
    End Property

    Public ReadOnly Property KmhIndicator As String
        Get
            Return Me.RawString(Me.BlockOffset + 14 + AddressIndexVTG.KmhIndicator, 1)
        End Get
    End Property
    Public ReadOnly Property ModeIndicator As String
        Get
            ' A single mode character, returned as read.
            Return Me.RawString(Me.BlockOffset + 14 + AddressIndexVTG.ModeIndicator, 1)
        End Get
    End Property

    ''' <summary>
    ''' Only forwards the stream and offsets to the base; this record keeps no state of its own.
    ''' </summary>
    Public Sub New(
            ByVal ms As MemoryStream,
            ByVal ens_offset As Long,
            ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub


    ''' <summary>
    ''' Prints VTGVEL first with one decimal place, then the raw fields with three decimal places
    ''' and their indicator letters.
    ''' </summary>
    Public Overrides Function TextDump(
            ByVal width As Integer,
            ByVal delim As String) As String

        Dim sb As New StringBuilder()
        sb.AppendFormat("{0}{1}{2}", KeyStr("BlockOffset", width, delim), Me.BlockOffset, vbCrLf)
        sb.AppendFormat("{0}{1}{2}",
                        KeyStr("Address", width, delim),
                        EnsembleOffset + BlockOffset + ID_BYTES,
                        vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("DataLength", width, delim), Me.DataLength, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("ExternalVTG-TX", width, delim), Me.ALLText, vbCrLf)

        Dim prmEstim = Me.GPSVTG_VEL
        If Not prmEstim Is Nothing Then
            ' For example, 36 km/h at a course of 0 prints 0.0, 1000.0.
            sb.AppendFormat("{0}{1:0.0}, {2:0.0}{3}",
           KeyStr("VTGVEL", width, delim),
           prmEstim(1),
           prmEstim(2),
           vbCrLf)
        End If


        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("COGTrue", width, delim), Me.COGTRUE, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*TrueIndicator", width, delim), Me.TrueIndicator, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("*COGMagn", width, delim), Me.COGMagn, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*MagnIndicator", width, delim), Me.MagnIndicator, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("*SpdOverGroundKts", width, delim), Me.SpdOverGroundKts, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*KtsIndicator", width, delim), Me.KtsIndicator, vbCrLf)
        sb.AppendFormat("{0}{1:0.000}{2}", KeyStr("*SpdOverGroundKmh", width, delim), Me.SpdOverGroundKmh, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*KmhIndicator", width, delim), Me.KmhIndicator, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("*ModeIndicator", width, delim), Me.ModeIndicator, vbCrLf)

        ' The trailing blank line separates this record from the next dump.
        sb.AppendLine("")
        Return sb.ToString()
    End Function

End Class
