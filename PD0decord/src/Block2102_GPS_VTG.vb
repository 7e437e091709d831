''' <summary>
''' Parses one VTG course and speed sentence, which needs exactly 10 comma fields.
''' </summary>
Public Class Block2102_GPS_VTG
    Inherits BlockBase

    ''' <summary>
    ''' Only this many characters are read from the block, so any text past them is never split and
    ''' never counted as a field.
    ''' </summary>
    Const LENGTH_RAW_DATA As Integer = 45

    Sub New(ByVal ms As IO.MemoryStream, ByVal ens_offset As Long, ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub

    ''' <summary>
    ''' Each value is a position in the array that the comma split returns, so index 0 is the
    ''' leading header token and the data fields start at index 1.
    ''' </summary>
    Private Enum ItemTypeVTG
        Header = 0
        COGTrue = 1
        TrueIndicator = 2
        COGMagn = 3
        MagnIndicator = 4
        SpdOverGroundKts = 5
        KtsIndicator = 6
        SpdOverGroundKmh = 7
        KmhIndicator = 8
        ModeIndicator = 9
    End Enum

    ''' <summary>
    ''' Every property calls this again, so the text is read and split anew on each access. Split
    ''' keeps empty fields, so "a,,b" gives three items and blank fields keep their positions; nine
    ''' commas give the 10 items that the checks below look for.
    ''' </summary>
    Private Function GetRawItems() As String()
        Return MyBase.RawString(BlockOffset + ID_BYTES, LENGTH_RAW_DATA).Split(Char.Parse(","))
    End Function

    ''' <summary>
    ''' Unlike the field properties below, which accept 10 or more items, this one and GPSVTGSpeed
    ''' require exactly 10. A blank or non-numeric course gives 0.
    ''' </summary>
    Public ReadOnly Property GPSVTG() As Double
        Get
            '＄ＧＰＶＴＧ補正なし
            Dim itms() As String = Me.GetRawItems()
            If itms.Count <> 10 Then Return 0
            Dim s As String = itms(ItemTypeVTG.COGTrue)
            If Not IsNumeric(s) Then Return 0
            Return CDbl(s)
        End Get
    End Property
    ''' <summary>
    ''' Reads the km/h field at index 7, not the knots field at index 5. As in GPSVTG, an item count
    ''' other than 10 gives 0.
    ''' </summary>
    Public ReadOnly Property GPSVTGSpeed() As Double
        Get
            '＄ＧＰＶＴＧ補正なし
            Dim itms() As String = Me.GetRawItems()
            If itms.Count <> 10 Then Return 0
            Dim s As String = itms(ItemTypeVTG.SpdOverGroundKmh)
            If Not IsNumeric(s) Then Return 0
            Return CDbl(s)
        End Get
    End Property

    Public ReadOnly Property GPSVTG_VEL() As Double()
        Get
            Dim VTG_VEL(2) As Double
            ' Both GPSVTGSpeed and GPSVTG parse the text again here. A sentence whose item count
            ' is not 10 makes both return 0, so the vector comes out as zeros.
            Dim tmp_VTG_Spd As Double
            ' Converts km/h to cm/s. For example 3.6 km/h * 100000 / 3600 = 100.
            tmp_VTG_Spd = GPSVTGSpeed * 100000 / 3600
            ' Course is clockwise from north, so Sin gives the east part and Cos the north part.
            ' The angle is multiplied by Radian because Sin and Cos take radians.
            VTG_VEL(1) = tmp_VTG_Spd * Math.Sin(GPSVTG * Radian)
            ' Example: a course of 90 and a speed of 36 km/h give 1000 cm/s, so index 1 is 1000
            ' and index 2 is about 0.
            VTG_VEL(2) = tmp_VTG_Spd * Math.Cos(GPSVTG * Radian)
            ' Index 0 is never set and stays 0; callers read indexes 1 and 2.
            Return VTG_VEL  'Vectol
        End Get
    End Property
    ''' <summary>
    ''' Needs at least 10 items, so with 11 items this returns the course while GPSVTG returns 0.
    ''' When TryParse fails it leaves dbl at 0, so blank or bad text gives 0.
    ''' </summary>
    Public ReadOnly Property COGTRUE() As Double
        Get
            Dim itms() As String = Me.GetRawItems()
            If itms.Count < 10 Then Return 0
            Dim dbl As Double = 0
            Double.TryParse(itms(ItemTypeVTG.COGTrue), dbl)
            Return dbl
        End Get
    End Property
    ''' <summary>
    ''' Returns the raw field text, which may be empty. The check for at least 10 items makes sure
    ''' the index exists.
    ''' </summary>
    Public ReadOnly Property TrueIndicator() As String
        Get
            Dim itms() As String = Me.GetRawItems()
            If itms.Count < 10 Then Return String.Empty
            Return itms(ItemTypeVTG.TrueIndicator)
        End Get
    End Property
    ''' <summary>
    ''' Same pattern as COGTRUE, applied to index 3. Unparsable text gives 0.
    ''' </summary>
    Public ReadOnly Property COGMagn() As Double
        Get
            Dim itms() As String = Me.GetRawItems()
            If itms.Count < 10 Then Return 0
            Dim dbl As Double = 0
            Double.TryParse(itms(ItemTypeVTG.COGMagn), dbl)
            Return dbl
        End Get
    End Property
    Public ReadOnly Property MagnIndicator() As String
        Get
            Dim itms() As String = Me.GetRawItems()
            If itms.Count < 10 Then Return String.Empty
            Return itms(ItemTypeVTG.MagnIndicator)
        End Get
    End Property
    Public ReadOnly Property SpdOverGroundKts() As Double        ' Correct ground speed による船速（正）
        Get
            Dim itms() As String = Me.GetRawItems()
            If itms.Count < 10 Then Return 0
            Dim dbl As Double = 0
            Double.TryParse(itms(ItemTypeVTG.SpdOverGroundKts), dbl)
            Return dbl
        End Get
    End Property
    ''' <summary>
    ''' Returns the unit letter text as it was read. It gives String.Empty when there are fewer than
    ''' 10 items.
    ''' </summary>
    Public ReadOnly Property KtsIndicator() As String
        Get
            Dim itms() As String = Me.GetRawItems()
            If itms.Count < 10 Then Return String.Empty
            Return itms(ItemTypeVTG.KtsIndicator)
        End Get
    End Property
    Public ReadOnly Property SpdOverGroundKmh() As Double        ' Correct ground speed による船速（正）
        Get
            Dim itms() As String = Me.GetRawItems()
            If itms.Count < 10 Then Return 0
            Dim dbl As Double = 0
            Double.TryParse(itms(ItemTypeVTG.SpdOverGroundKmh), dbl)
            Return dbl
        End Get
    End Property
    Public ReadOnly Property KmhIndicator() As String
        Get
            Dim itms() As String = Me.GetRawItems()
            If itms.Count < 10 Then Return String.Empty
            Return itms(ItemTypeVTG.KmhIndicator)
        End Get
    End Property
    ''' <summary>
    ''' Index 9 is the last position that the item count check guarantees.
    ''' </summary>
    Public ReadOnly Property ModeIndicator() As String
        Get
            Dim itms() As String = Me.GetRawItems()
            If itms.Count < 10 Then Return String.Empty
            Return itms(ItemTypeVTG.ModeIndicator)
        End Get
    End Property
    ''' <summary>
    ''' Writes one key and value line per field. The velocity parts use two decimals and the numeric
    ''' fields use three, so 12.3456 shows as "12.35" in the first line and "12.346" in the others.
    ''' The indicator fields are written exactly as read.
    ''' </summary>
    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New System.Text.StringBuilder
        Dim vtgVel() As Double = Me.GPSVTG_VEL
        If vtgVel IsNot Nothing Then
            sb.AppendFormat("{0}{1:0.00}, {2:0.00}{3}", KeyStr("VTGVEL", width, delim), vtgVel(1), vtgVel(2), vbCrLf)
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
        Return sb.ToString()
    End Function

End Class
