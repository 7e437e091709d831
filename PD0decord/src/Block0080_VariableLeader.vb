''' <summary>
''' Variable Leader Data (0080)
''' </summary>
Public Class Block0080_VariableLeader
    Inherits BlockBase_FixedLeader_VariableLeader

    Private ReadOnly U1 As UInt32 = 1
    ''' <summary>
    ''' 2^16: EnsNo keeps its low 16 bits at BlockOffset + 2 and the bits above them in the byte at
    ''' + 11.
    ''' </summary>
    Private ReadOnly U65536 As UInt32 = 65536

    Public Sub New(ms As IO.MemoryStream, ens_offset As Int64, block_offset As Int64)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub

    ''' <summary>
    ''' Joins the two parts: a 16-bit value of 5 and a high byte of 2 give 2 × 65536 + 5 = 131077.
    ''' </summary>
    Public Property EnsNo As UInt32
        Get
            Dim b1 As UInt32 = UInt16(BlockOffset + 2)
            Dim b2 As UInt32 = UInt8(BlockOffset + 11) * U65536
            Return b2 + b1
        End Get
        Set(value As UInt32)
            ' Split on write: value Mod 65536 goes to + 2 and value \ 65536 goes to + 11.
            ' Convert.ToByte throws OverflowException once value reaches 16,777,216, because the
            ' high part then exceeds 255.
            UInt16(BlockOffset + 2) = Convert.ToUInt16(value Mod U65536)
            UInt8(BlockOffset + 11) = Convert.ToByte(value \ U65536)
        End Set
    End Property

    ''' <summary>
    ''' Builds a local Date from seven bytes at + 4 to + 10: year within century, month, day, hour,
    ''' minute, second and hundredths, with hundredths times 10 giving milliseconds. Bytes that are
    ''' out of range, such as a month of 0, make the Date constructor throw
    ''' ArgumentOutOfRangeException, and TS does not catch it. The setter keeps only Year Mod 100,
    ''' so 1979 is written as 79 and reads back as 2079.
    ''' </summary>
    Public Property TS(Optional yearbase As Integer = 2000) As Date
        Get
            '12/2、3、4、5、6、7、8
            '1字節目は年なので2000年を足していない
            Dim YY As Integer = UInt8(BlockOffset + 4)      'Year
            Dim MO As Integer = UInt8(BlockOffset + 5)      'Month
            Dim DD As Integer = UInt8(BlockOffset + 6)      'Day
            Dim HH As Integer = UInt8(BlockOffset + 7)      'Hour
            Dim MM As Integer = UInt8(BlockOffset + 8)      'Minute
            Dim SS As Integer = UInt8(BlockOffset + 9)      'Second
            Dim HU As Integer = UInt8(BlockOffset + 10) * 10 'Hundredths
            ' Year bytes 83–99 always map to 1900 + YY, whatever yearbase was passed, so yearbase
            ' only applies to 0–82. A byte of 95 gives 1995, and 23 gives 2023 with the default.
            If YY > 82 Then '仮基準
                yearbase = 1900
            End If
            Dim rtn As Date
            ' A hundredths byte of 100 gives 1000 ms, which Date rejects. Building with 0 ms and
            ' then adding one second gives the same instant, so 12:00:59 plus 1000 ms becomes
            ' 12:01:00.
            If HU = 1000 Then '0秒にしたかった
                rtn = New Date(YY + yearbase, MO, DD, HH, MM, SS, 0, DateTimeKind.Local)
                rtn = rtn.AddSeconds(1)
            Else
                rtn = New Date(YY + yearbase, MO, DD, HH, MM, SS, HU, DateTimeKind.Local)
            End If
            Return rtn
        End Get
        Set(value As Date)
            'yearbaseを戻さない
            UInt8(BlockOffset + 4) = Convert.ToByte(value.Year Mod 100)
            UInt8(BlockOffset + 5) = Convert.ToByte(value.Month)
            UInt8(BlockOffset + 6) = Convert.ToByte(value.Day)
            UInt8(BlockOffset + 7) = Convert.ToByte(value.Hour)
            UInt8(BlockOffset + 8) = Convert.ToByte(value.Minute)
            UInt8(BlockOffset + 9) = Convert.ToByte(value.Second)
            ' Math.Floor acts on the whole millisecond. The division then yields a Double, which
            ' Convert.ToByte rounds to nearest with ties to even: 123 ms stores 12, 135 ms stores
            ' 14, and 995 ms stores 100, which the getter reads back as the next whole second.
            UInt8(BlockOffset + 10) = Convert.ToByte(Math.Floor(value.Millisecond) / 10)
        End Set
    End Property

    ''' <summary>
    ''' Decodes the byte at + 12. B keeps BinString's rendering of the whole byte, and bit indexes
    ''' 4, 5 and 1, as Bit numbers them, become the three flags.
    ''' </summary>
    Public ReadOnly Property BitResult As Struct_BITRESULT
        Get
            '12/1
            Dim rtn As Struct_BITRESULT
            rtn.B = BinString(BlockOffset + 12)
            rtn.DEMOD_1_ERROR = Bit(BlockOffset + 12, 4)
            rtn.DEMOD_0_ERROR = Bit(BlockOffset + 12, 5)
            rtn.TIMING_CARD_ERROR = Bit(BlockOffset + 12, 1)
            Return rtn
        End Get
    End Property

    Public ReadOnly Property EC As UInt16
        Get
            '12/2-3
            Return UInt16(BlockOffset + 14)
        End Get
    End Property

    ''' <summary>
    ''' The raw 16-bit value is multiplied by 10 in Integer arithmetic, so even 65535 gives 655350
    ''' without overflow before it widens to UInt32.
    ''' </summary>
    Public ReadOnly Property ED As UInt32
        Get
            '12/4-5
            Return UInt16(BlockOffset + 16) * 10
        End Get
    End Property

    ''' <summary>
    ''' Hundredths to units: a raw 12345 returns 123.45.
    ''' </summary>
    Public ReadOnly Property EH As Double
        Get
            '12/6-7
            Return UInt16(BlockOffset + 18) / 100.0
        End Get
    End Property

    ''' <summary>
    ''' Signed 16-bit value in hundredths: a raw -250 returns -2.5.
    ''' </summary>
    Public ReadOnly Property EP As Double
        Get
            '12/8-9
            Return SInt16(BlockOffset + 20) / 100.0 'downはー、upは＋
        End Get
    End Property

    ''' <summary>
    ''' Same scaling as EP, applied to the signed value at + 22.
    ''' </summary>
    Public ReadOnly Property ER As Double
        Get
            '12/10-11
            Return SInt16(BlockOffset + 22) / 100.0 '右で＋、左で－
        End Get
    End Property

    ''' <summary>
    ''' Dividing by 1.0 only converts the raw 16-bit value to Double; no scaling is applied.
    ''' </summary>
    Public ReadOnly Property ES As Double
        Get
            '12/12-13
            Return UInt16(BlockOffset + 24) / 1.0
        End Get
    End Property

    ''' <summary>
    ''' Signed hundredths: a raw 2150 returns 21.5.
    ''' </summary>
    Public ReadOnly Property ET As Double
        Get
            '12/14-15
            Return SInt16(BlockOffset + 26) / 100.0 '単位は摂氏度
        End Get
    End Property

    ''' <summary>
    ''' Three raw bytes at + 28 to + 30, copied into Struct_TPTime without conversion.
    ''' </summary>
    Public ReadOnly Property MPT As Struct_TPTime
        Get
            '12/16-18
            Dim rtn As Struct_TPTime
            rtn.Minutes = UInt8(BlockOffset + 28)
            rtn.Seconds = UInt8(BlockOffset + 29)
            rtn.Hundredths = UInt8(BlockOffset + 30)
            Return rtn
        End Get
    End Property

    ''' <summary>
    ''' Heading is the raw byte, while pitch and roll are in tenths, so a pitch byte of 15 returns
    ''' 1.5.
    ''' </summary>
    Public ReadOnly Property StdDev As Struct_StdDev
        Get
            '12/19-21
            Dim rtn As Struct_StdDev
            rtn.Heading = UInt8(BlockOffset + 31) / 1.0 '単位はdegree
            rtn.Pitch = UInt8(BlockOffset + 32) / 10.0 '単位はdegree
            rtn.Roll = UInt8(BlockOffset + 33) / 10.0 '単位はdegree
            Return rtn
        End Get
    End Property

    ''' <summary>
    ''' Eight consecutive bytes at + 34 to + 41, returned unscaled in the order they are stored.
    ''' </summary>
    Public ReadOnly Property ADC As Struct_ADC
        Get
            '12/22-29
            Dim rtn As Struct_ADC
            rtn.XMIT_CURRENT = UInt8(BlockOffset + 34)
            rtn.XMIT_VOLTAGE = UInt8(BlockOffset + 35)
            rtn.AMBIENT_TEMP = UInt8(BlockOffset + 36)
            rtn.PRESSURE_PLUS = UInt8(BlockOffset + 37)
            rtn.PRESSURE_MINUS = UInt8(BlockOffset + 38)
            rtn.ATTITUDE_TEMP = UInt8(BlockOffset + 39)
            rtn.ATTITUDE = UInt8(BlockOffset + 40)
            rtn.CONTAMINATION_SENSOR = UInt8(BlockOffset + 41)
            Return rtn
        End Get
    End Property

    ''' <summary>
    ''' Four consecutive bytes at + 42 to + 45. Each byte gets its BinString text plus the bit flags
    ''' named for it here; bits without a field are not decoded.
    ''' </summary>
    Public ReadOnly Property ErrorStatusWord As Struct_ErrorStatusWord
        Get
            '12/30-33
            Dim rtn As New Struct_ErrorStatusWord
            Dim offset As Int64
            '12/30
            offset = BlockOffset + 42
            rtn.B_LOW_LSB = BinString(offset)
            rtn.BUS_ERROR_EX = Bit(offset, 0)
            rtn.ADDRESS_ERROR_EX = Bit(offset, 1)
            rtn.ILLEGAL_INSTRUCTION_EX = Bit(offset, 2)
            rtn.ZERO_DIVIDE_EX = Bit(offset, 3)
            rtn.EMULATOR_EX = Bit(offset, 4)
            rtn.UNASSIGNED_EX = Bit(offset, 5)
            rtn.WATCHDOG_RESTART_OC = Bit(offset, 6)
            rtn.BATTERY_SAVER_POWER = Bit(offset, 7)
            '12/31
            offset = BlockOffset + 43
            rtn.B_LOW_MSB = BinString(offset)
            rtn.Pinging = Bit(offset, 0)
            rtn.COLD_WAKEUP_OC = Bit(offset, 6)
            rtn.UNKNOWN_WAKEUP_OC = Bit(offset, 7)
            '12/32
            offset = BlockOffset + 44
            rtn.B_HIGH_LSB = BinString(offset)
            rtn.CLOCK_READ_ERROR_OC = Bit(offset, 0)
            rtn.UNEXPECTED_ALARM = Bit(offset, 1)
            rtn.CLOCK_JUMP_FORWARD = Bit(offset, 2)
            rtn.CLOCK_JUMP_BACKWORD = Bit(offset, 3)
            '12/33
            offset = BlockOffset + 45
            rtn.B_HIGH_MSB = BinString(offset)
            rtn.POWER_FAIL_UNRECORDED = Bit(offset, 3)
            rtn.SPURIOUS_LV_4_INTR_DSP = Bit(offset, 4)
            rtn.SPURIOUS_LV_5_INTR_UART = Bit(offset, 5)
            rtn.SPURIOUS_LV_6_INTR_CLOCK = Bit(offset, 6)
            rtn.LV_7_INTERRUPT_OC = Bit(offset, 7)
            Return rtn
        End Get
    End Property

    ''' <summary>
    ''' Four bytes at + 48, read through UInt32.
    ''' </summary>
    Public ReadOnly Property Pressure As UInt32
        Get
            '12/34-37
            Return UInt32(BlockOffset + 48)
        End Get
    End Property
    ''' <summary>
    ''' Reads the same four bytes at + 48 as Pressure, but through SInt32 instead of UInt32.
    ''' </summary>
    Public ReadOnly Property Pressure_Signed As Int32
        Get
            '12/34-37
            Return SInt32(BlockOffset + 48)
        End Get
    End Property

    ''' <summary>
    ''' Four bytes at + 52. This class reads nothing at + 56, and the TT clock starts at + 57.
    ''' </summary>
    Public ReadOnly Property PressureSensorVariance As UInt32
        Get
            '12/38-41
            Return UInt32(BlockOffset + 52)
        End Get
    End Property

    ''' <summary>
    ''' A second clock with an explicit century byte at + 57 and a year byte at + 58, followed by
    ''' month through hundredths at + 59 to + 64.
    ''' </summary>
    Public Property TT As Date
        '13/10-17
        Get
            Dim YY As Integer = UInt8(BlockOffset + 57)      'Century
            Dim YL As Integer = UInt8(BlockOffset + 58)      'Year
            Dim MO As Integer = UInt8(BlockOffset + 59)      'Month
            Dim DD As Integer = UInt8(BlockOffset + 60)      'Day
            Dim HH As Integer = UInt8(BlockOffset + 61)      'Hour
            Dim MM As Integer = UInt8(BlockOffset + 62)      'Minute
            Dim SS As Integer = UInt8(BlockOffset + 63)      '秒
            Dim HU As Integer = UInt8(BlockOffset + 64) * 10 'Hundredths
            Dim rtn As Date
            Try
                ' Century 20 and year 24 give 2024. Hundredths times 10 give milliseconds, so a
                ' byte of 100 throws here instead of rolling over as it does in TS.
                rtn = New Date(YY * 100 + YL, MO, DD, HH, MM, SS, HU, DateTimeKind.Local)
            Catch ex As Exception
                ' Any failure of the constructor, such as zeroed clock bytes giving year 0, falls
                ' back to TS with its default base of 2000. An exception thrown by TS itself
                ' propagates to the caller.
                rtn = Me.TS()
            End Try
            Return rtn
        End Get
        Set(value As Date)
            ' Math.Floor on Year / 100 gives the century (2024 gives 20) and Year Mod 100 gives
            ' the year (24). Unlike TS, milliseconds are truncated, so 999 ms stores 99.
            UInt8(BlockOffset + 57) = Convert.ToByte(Math.Floor(value.Year / 100))
            UInt8(BlockOffset + 58) = Convert.ToByte(value.Year Mod 100)
            UInt8(BlockOffset + 59) = Convert.ToByte(value.Month)
            UInt8(BlockOffset + 60) = Convert.ToByte(value.Day)
            UInt8(BlockOffset + 61) = Convert.ToByte(value.Hour)
            UInt8(BlockOffset + 62) = Convert.ToByte(value.Minute)
            UInt8(BlockOffset + 63) = Convert.ToByte(value.Second)
            UInt8(BlockOffset + 64) = Convert.ToByte(Math.Floor(value.Millisecond / 10))
        End Set
    End Property

    ''' <summary>
    ''' The ensemble time from TT (which falls back to TS). An unreadable clock gives Date.MinValue
    ''' instead of throwing.
    ''' </summary>
    Public ReadOnly Property TimeStamp As Date
        Get
            ' Catches what TT lets through, which is an exception from its TS fallback.
            Try
                Return TT
            Catch ex As Exception
                Return Date.MinValue
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Values 1 to 6 are set explicitly and not in declaration order; nothing in this class reads
    ''' them.
    ''' </summary>
    Public Enum EnumVelKind
        Err = 4
        Direction = 6
        East = 1
        Magnitude = 5
        Notth = 2
        Surface = 3
    End Enum

    ''' <summary>
    ''' Formats each field as KeyStr(label, width, delim) followed by its value and CRLF. TS and TT
    ''' are read directly rather than through TimeStamp, so clock bytes that TS cannot parse make
    ''' the whole dump throw.
    ''' </summary>
    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim rtn As New Text.StringBuilder
        Dim year_base As Integer = 2000
        rtn.AppendFormat("{0}{1}{2}", KeyStr("ENSEMBLE NUMBER", width, delim), EnsNo, vbCrLf)
        ' year_base is passed ByVal, so the printed year_offset stays 2000 even when TS switched
        ' to 1900 for a year byte above 82.
        rtn.AppendFormat("{0}{1} (year_offset:{2}){3}", KeyStr("TS", width, delim), TS(year_base).ToString("yyyy/MM/dd HH:mm:ss.fff"), year_base, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("BIT RESULT", width, delim), BitResult.ToString, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("EC", width, delim), EC, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("ED", width, delim), ED, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("EH", width, delim), EH, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("EP", width, delim), EP, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("ER", width, delim), ER, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("ES", width, delim), ES, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("ET", width, delim), ET, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("MPT MIN:SEC.MSEC", width, delim), MPT, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("HDG/PITCH/ROLL STD DEV", width, delim), StdDev.ToString, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("ADC", width, delim), ADC.ToString, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("ERROR STATUS WORD", width, delim), ErrorStatusWord.ToString, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("PRESSURE", width, delim), Pressure, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("PRESSURE(Signed)", width, delim), Pressure_Signed, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("PRESSURE SENSOR VARIANCE", width, delim), PressureSensorVariance, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("TT", width, delim), TT.ToString("yyyy/MM/dd HH:mm:ss.fff"), vbCrLf)
        Return rtn.ToString
    End Function

    ''' <summary>
    ''' Result of BitResult: the binary text of the byte plus three decoded flags.
    ''' </summary>
    Public Structure Struct_BITRESULT
        Public B As String
        Public DEMOD_1_ERROR As Boolean
        Public DEMOD_0_ERROR As Boolean
        Public TIMING_CARD_ERROR As Boolean

        ''' <summary>
        ''' Joins the set flags with ", " in a fixed order, or uses "OK" when none is set. The
        ''' result is B followed by, for example, "(DEMOD_0_ERROR, TIMING_CARD_ERROR)" or "(OK)".
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim rtn As New Text.StringBuilder
            If DEMOD_1_ERROR Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("DEMOD_1_ERROR")
            End If
            If DEMOD_0_ERROR Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("DEMOD_0_ERROR")
            End If
            If TIMING_CARD_ERROR Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("TIMING_CARD_ERROR")
            End If
            Dim error_content As String = rtn.ToString
            If error_content.Length = 0 Then error_content = "OK"
            Return String.Format("{0} ({1})", B, error_content)
        End Function
    End Structure

    ''' <summary>
    ''' Heading, pitch and roll after the scaling applied in StdDev.
    ''' </summary>
    Public Structure Struct_StdDev
        Public Heading As Double
        Public Pitch As Double
        Public Roll As Double

        Public Overrides Function ToString() As String
            Return String.Format("Heading:{0}, Pitch:{1}, Roll:{2}",
                                 Heading, Pitch, Roll)
        End Function
    End Structure

    Public Structure Struct_ADC
        Public XMIT_CURRENT As Byte
        Public XMIT_VOLTAGE As Byte
        Public AMBIENT_TEMP As Byte
        Public PRESSURE_PLUS As Byte
        Public PRESSURE_MINUS As Byte
        Public ATTITUDE_TEMP As Byte
        Public ATTITUDE As Byte
        Public CONTAMINATION_SENSOR As Byte

        ''' <summary>
        ''' Prints the eight raw readings as labelled pairs and singles, separated by ", ".
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim rtn As New Text.StringBuilder
            rtn.AppendFormat("XMIT A/V:{0}/{1}", XMIT_CURRENT, XMIT_VOLTAGE)
            rtn.Append(", ")
            rtn.AppendFormat("AMB_TEMP:{0}", AMBIENT_TEMP)
            rtn.Append(", ")
            rtn.AppendFormat("PRES +/-:{0}/{1}", PRESSURE_PLUS, PRESSURE_MINUS)
            rtn.Append(", ")
            rtn.AppendFormat("ATTITUDE T/-:{0}/{1}", ATTITUDE_TEMP, ATTITUDE)
            rtn.Append(", ")
            rtn.AppendFormat("CONTAMINATION:{0}", CONTAMINATION_SENSOR)
            Return rtn.ToString
        End Function
    End Structure

    ''' <summary>
    ''' Result of ErrorStatusWord: the binary texts of the four bytes from + 42 to + 45, in the
    ''' order B_LOW_LSB, B_LOW_MSB, B_HIGH_LSB, B_HIGH_MSB, with the flags decoded from each.
    ''' </summary>
    Public Structure Struct_ErrorStatusWord
        '18.LOW1
        Public B_LOW_LSB As String
        Public BUS_ERROR_EX As Boolean
        Public ADDRESS_ERROR_EX As Boolean
        Public ILLEGAL_INSTRUCTION_EX As Boolean
        Public ZERO_DIVIDE_EX As Boolean
        Public EMULATOR_EX As Boolean
        Public UNASSIGNED_EX As Boolean
        Public WATCHDOG_RESTART_OC As Boolean
        Public BATTERY_SAVER_POWER As Boolean
        '18.LOW2
        Public B_LOW_MSB As String '恒に0
        Public Pinging As Boolean
        Public COLD_WAKEUP_OC As Boolean
        Public UNKNOWN_WAKEUP_OC As Boolean
        '18.HIGH1
        Public B_HIGH_LSB As String
        Public CLOCK_READ_ERROR_OC As Boolean
        Public UNEXPECTED_ALARM As Boolean
        Public CLOCK_JUMP_FORWARD As Boolean
        Public CLOCK_JUMP_BACKWORD As Boolean
        '18.HIGH2
        Public B_HIGH_MSB As String '恒に0
        Public POWER_FAIL_UNRECORDED As Boolean
        Public SPURIOUS_LV_4_INTR_DSP As Boolean
        Public SPURIOUS_LV_5_INTR_UART As Boolean
        Public SPURIOUS_LV_6_INTR_CLOCK As Boolean
        Public LV_7_INTERRUPT_OC As Boolean

        Public Overrides Function ToString() As String
            Dim rtn As New Text.StringBuilder
            ' First part: the four binary texts joined by "-" in storage order.
            rtn.AppendFormat("{0}-{1}-{2}-{3}", B_LOW_LSB, B_LOW_MSB, B_HIGH_LSB, B_HIGH_MSB)
            ' Setting Length to 0 empties the builder so it can collect flag names. Without it,
            ' the first flag would get a leading ", " and the "OK" test below could never succeed.
            Dim bit_lst As String = rtn.ToString : rtn.Length = 0
            If BUS_ERROR_EX Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("BUS_ERROR_EX")
            End If
            If ADDRESS_ERROR_EX Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("ADDRESS_ERROR_EX")
            End If
            If ILLEGAL_INSTRUCTION_EX Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("ILLEGAL_INSTRUCTION_EX")
            End If
            If ZERO_DIVIDE_EX Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("ZERO_DIVIDE_EX")
            End If
            If EMULATOR_EX Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("EMULATOR_EX")
            End If
            If UNASSIGNED_EX Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("UNASSIGNED_EX")
            End If
            If WATCHDOG_RESTART_OC Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("WATCHDOG_RESTART_OC")
            End If
            If BATTERY_SAVER_POWER Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("BATTERY_SAVER_POWER")
            End If
            If Pinging Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("Pinging")
            End If
            If COLD_WAKEUP_OC Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("COLD_WAKEUP_OC")
            End If
            If UNKNOWN_WAKEUP_OC Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("UNKNOWN_WAKEUP_OC")
            End If
            If CLOCK_READ_ERROR_OC Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("CLOCK_READ_ERROR_OC")
            End If
            If CLOCK_JUMP_FORWARD Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("CLOCK_JUMP_FORWARD")
            End If
            If CLOCK_JUMP_BACKWORD Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("CLOCK_JUMP_BACKWORD")
            End If
            If POWER_FAIL_UNRECORDED Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("POWER_FAIL_UNRECORDED")
            End If
            If SPURIOUS_LV_4_INTR_DSP Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("SPURIOUS_LV_4_INTR_DSP")
            End If
            If SPURIOUS_LV_5_INTR_UART Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("SPURIOUS_LV_5_INTR_UART")
            End If
            If SPURIOUS_LV_6_INTR_CLOCK Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("SPURIOUS_LV_6_INTR_CLOCK")
            End If
            If LV_7_INTERRUPT_OC Then
                If rtn.Length > 0 Then rtn.Append(", ")
                rtn.Append("LV_7_INTERRUPT_OC")
            End If
            ' An empty list becomes "OK". The result reads as the binary texts followed by the
            ' flags in parentheses.
            Dim b As String = rtn.ToString
            If b.Length = 0 Then b = "OK"
            Return String.Format("{0} ({1})", bit_lst, b)
        End Function
    End Structure

End Class
