' Decodes one fixed-leader block from an ensemble held in a memory stream by reading each field at
' a fixed byte offset from BlockOffset through the inherited UInt8, UInt16, SInt16, BinString and
' Bit readers. Nothing is cached: every property getter reads the stream again each time it is
' accessed. Packed configuration bytes become small structures whose enum members are picked by
' matching character patterns of the BinString text or by testing single bits. TextDump reads the
' properties in offset order and writes one labelled line per field, relying on each structure's
' ToString for the composite values.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Text

''' <summary>
''' The stream, the offsets and the primitive readers come from the base class; every offset written
''' below is relative to BlockOffset.
''' </summary>
Public Class Block0000_FixedReader
    Inherits BlockBase_FixedLeader_VariableLeader

    ''' <summary>
    ''' Adds no work of its own, so all decoding is deferred to the property getters.
    ''' </summary>
    Public Sub New(ms As System.IO.MemoryStream, ens_offset As Int64, block_offset As Int64)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub


    ''' <summary>
    ''' The lowest offset this class reads is BlockOffset + 2; bytes 0 and 1 of the block are not
    ''' touched here.
    ''' </summary>
    Public ReadOnly Property CpuFwVer() As Byte
        Get
            Return UInt8(BlockOffset + 2)
        End Get
    End Property
    Public ReadOnly Property CpuFwRev() As Byte
        Get
            Return UInt8(BlockOffset + 3)
        End Get
    End Property

    ''' <summary>
    ''' Bytes 4 and 5 are taken as text and each field is chosen by character position, e.g. LSB
    ''' "11001010" gives "010" at 5..7 (Is300kHz), "1" at 4 (Convex), "00" at 2..3 (No1), "1" at 1
    ''' (Attached) and "1" at 0 (UpFacing).
    ''' </summary>
    Public ReadOnly Property SystemConfiguration() As Struct_SystemConfiguration
        Get
            Dim s As New Struct_SystemConfiguration

            s.LSB = BinString(BlockOffset + 4)
            s.MSB = BinString(BlockOffset + 5)

            ' Only seven of the eight three-character patterns are listed, so "111" falls to
            ' Unknown.
            Select Case s.LSB.Substring(5, 3)
                Case "000"
                    s.kHz = Enum_kHz.Is75kHz

                Case "001"
                    s.kHz = Enum_kHz.Is150kHz

                Case "010"
                    s.kHz = Enum_kHz.Is300kHz

                Case "011"
                    s.kHz = Enum_kHz.Is600kHz

                Case "100"
                    s.kHz = Enum_kHz.Is1200kHz

                Case "101"
                    s.kHz = Enum_kHz.Is2400kHz

                Case "110"
                    s.kHz = Enum_kHz.Is38kHz

                Case Else
                    s.kHz = Enum_kHz.Unknown

            End Select


            Select Case s.LSB.Substring(4, 1)
                Case "0"
                    ' The enum numbers are not the bit values: a "0" character yields Concave,
                    ' whose value is 2.
                    s.BeamPat = Enum_BeamPat.Concave
                Case "1"
                    s.BeamPat = Enum_BeamPat.Convex
                Case Else
                    s.BeamPat = Enum_BeamPat.Unknown

            End Select


            Select Case s.LSB.Substring(2, 2)
                Case "00"
                    s.SensorConfig = Enum_SensorConfig.No1
                Case "01"
                    s.SensorConfig = Enum_SensorConfig.No2
                Case "10"
                    s.SensorConfig = Enum_SensorConfig.No3
                Case Else
                    s.SensorConfig = Enum_SensorConfig.Unknown

            End Select


            Select Case s.LSB.Substring(1, 1)
                Case "0"
                    s.XDCR = Enum_XDCR.NotAttached
                Case "1"
                    s.XDCR = Enum_XDCR.Attached
                Case Else
                    s.XDCR = Enum_XDCR.Unknown

            End Select


            Select Case s.LSB.Substring(0, 1)
                Case "0"
                    s.FacingBeam = Enum_FacingBeam.DownFacing
                Case "1"
                    s.FacingBeam = Enum_FacingBeam.UpFacing
                Case Else
                    s.FacingBeam = Enum_FacingBeam.Unknown

            End Select


            ' Only MSB characters 6..7 and 0..3 are examined; characters 4 and 5 play no part in
            ' the result.
            Select Case s.MSB.Substring(6, 2)
                Case "00"
                    s.BeamAngle = Enum_BeamAngle.Is15E
                Case "01"
                    s.BeamAngle = Enum_BeamAngle.Is20E
                Case "10"
                    s.BeamAngle = Enum_BeamAngle.Is30E
                Case "11"
                    s.BeamAngle = Enum_BeamAngle.Other
                Case Else
                    s.BeamAngle = Enum_BeamAngle.Unknown

            End Select


            ' Only three of the sixteen four-character patterns are recognised, e.g. MSB
            ' "01000001" gives Is4Beam here and Is20E above; any other pattern is Unknown.
            Select Case s.MSB.Substring(0, 4)
                Case "0100"
                    s.BeamJanusConfig = Enum_BeamJanusConfig.Is4Beam
                Case "0101"
                    s.BeamJanusConfig = Enum_BeamJanusConfig.Is5Beam1Demod
                Case "1111"
                    s.BeamJanusConfig = Enum_BeamJanusConfig.IS5Beam2Demod
                Case Else
                    s.BeamJanusConfig = Enum_BeamJanusConfig.Unknown

            End Select

            Return s

        End Get
    End Property

    ''' <summary>
    ''' Only a zero byte counts as Real and any non-zero value is Sim, so Unknown is never returned.
    ''' </summary>
    Public ReadOnly Property RealSimFlag() As Enum_RealSimFlagValue
        Get
            Dim V As Byte = UInt8(BlockOffset + 6)
            Dim result As Enum_RealSimFlagValue

            If V = 0 Then
                result = Enum_RealSimFlagValue.Real
            Else
                result = Enum_RealSimFlagValue.Sim

            End If

            Return result

        End Get
    End Property


    Public ReadOnly Property LagLength() As Byte
        Get
            Return UInt8(BlockOffset + 7)
        End Get
    End Property


    Public ReadOnly Property NumberOfBeams() As Byte
        Get
            Return UInt8(BlockOffset + 8)
        End Get
    End Property

    Public ReadOnly Property WN() As Byte
        Get
            Return UInt8(BlockOffset + 9)
        End Get
    End Property

    ''' <summary>
    ''' WP, WS and WF each read two bytes, occupying offsets 10..11, 12..13 and 14..15.
    ''' </summary>
    Public ReadOnly Property WP() As UInt16
        Get
            Return UInt16(BlockOffset + 10)
        End Get
    End Property

    Public ReadOnly Property WS() As UInt16
        Get
            Return UInt16(BlockOffset + 12)
        End Get
    End Property

    Public ReadOnly Property WF() As UInt16
        Get
            Return UInt16(BlockOffset + 14)
        End Get
    End Property

    Public ReadOnly Property WM() As Byte
        Get
            Return UInt8(BlockOffset + 16)
        End Get
    End Property

    Public ReadOnly Property WC() As Byte
        Get
            Return UInt8(BlockOffset + 17)
        End Get
    End Property

    Public ReadOnly Property NoCodeReps() As Byte
        Get
            Return UInt8(BlockOffset + 18)
        End Get
    End Property


    Public ReadOnly Property WG() As Byte
        Get
            Return UInt8(BlockOffset + 19)
        End Get
    End Property

    Public ReadOnly Property WE() As UInt16
        Get
            Return UInt16(BlockOffset + 20)
        End Get
    End Property

    ''' <summary>
    ''' Minutes, seconds and hundredths come from three consecutive bytes, 22..24, and are copied
    ''' without any range check.
    ''' </summary>
    Public ReadOnly Property TP() As Struct_TPTime
        Get
            Dim s As Struct_TPTime

            s.Minutes = UInt8(BlockOffset + 22)
            s.Seconds = UInt8(BlockOffset + 23)
            s.Hundredths = UInt8(BlockOffset + 24)

            Return s

        End Get
    End Property

    ''' <summary>
    ''' CInt reads the two characters as a decimal number, so "00", "01", "10" and "11" become 0, 1,
    ''' 10 and 11, which is why the cases are 10 and 11 rather than 2 and 3; characters 0..2 are not
    ''' examined.
    ''' </summary>
    Public ReadOnly Property EX() As Struct_EXSettings
        Get
            Dim s As New Struct_EXSettings

            s.B = BinString(BlockOffset + 25)

            Select Case CInt(s.B.Substring(3, 2))
                Case 0
                    s.Coordinates = Enum_EXCoordinates.Beam
                Case 1
                    s.Coordinates = Enum_EXCoordinates.Instrument
                Case 10
                    s.Coordinates = Enum_EXCoordinates.Ship
                Case 11
                    s.Coordinates = Enum_EXCoordinates.Earth
                Case Else
                    s.Coordinates = Enum_EXCoordinates.Unknown
            End Select

            ' Each flag is true only when its character is "1".
            s.UsedTilts = (CInt(s.B.Substring(5, 1)) = 1)
            s.Used3BeamSolution = (CInt(s.B.Substring(6, 1)) = 1)
            s.UsedBinMapping = (CInt(s.B.Substring(7, 1)) = 1)


            Return s

        End Get
    End Property

    ''' <summary>
    ''' The signed 16-bit value is scaled by one hundredth, e.g. a raw -150 gives -1.5 and a raw
    ''' 9000 gives 90.0, so the result lies between -327.68 and 327.67.
    ''' </summary>
    Public ReadOnly Property EA() As Double
        Get
            Return CDbl(SInt16(BlockOffset + 26)) / 100.0#
        End Get
    End Property

    Public ReadOnly Property EB() As Double
        Get
            Return CDbl(SInt16(BlockOffset + 28)) / 100.0#
        End Get
    End Property

    ''' <summary>
    ''' Bit indices 6 down to 0 fill the seven flags and index 7 is never read; B keeps the whole
    ''' byte as text so ToString can show it.
    ''' </summary>
    Public ReadOnly Property EZ() As Struct_EZSensorSource
        Get
            Dim s As Struct_EZSensorSource = New Struct_EZSensorSource
            Dim bit_ptr As Int64 = BlockOffset + 30

            s.B = BinString(bit_ptr)
            s.CalcSpeedOfSound = Bit(bit_ptr, 6)
            s.DepthSensor = Bit(bit_ptr, 5)
            s.HeadingSensour = Bit(bit_ptr, 4)
            s.PitchSensour = Bit(bit_ptr, 3)
            s.RollSensour = Bit(bit_ptr, 2)
            s.ConductivitySensor = Bit(bit_ptr, 1)
            s.TemparetureSensour = Bit(bit_ptr, 0)


            Return s

        End Get
    End Property

    ''' <summary>
    ''' Uses the same decoding as EZ but on the next byte, 31, so both properties share the
    ''' Struct_EZSensorSource layout and its ToString.
    ''' </summary>
    Public ReadOnly Property SensorsAvailable() As Struct_EZSensorSource
        Get
            Dim s As Struct_EZSensorSource = New Struct_EZSensorSource
            Dim bit_ptr As Int64 = BlockOffset + 31

            s.B = BinString(bit_ptr)
            s.CalcSpeedOfSound = Bit(bit_ptr, 6)
            s.DepthSensor = Bit(bit_ptr, 5)
            s.HeadingSensour = Bit(bit_ptr, 4)
            s.PitchSensour = Bit(bit_ptr, 3)
            s.RollSensour = Bit(bit_ptr, 2)
            s.ConductivitySensor = Bit(bit_ptr, 1)
            s.TemparetureSensour = Bit(bit_ptr, 0)


            Return s

        End Get
    End Property


    Public ReadOnly Property Bin1Distance() As UInt16
        Get
            Return UInt16(BlockOffset + 32)
        End Get
    End Property


    Public ReadOnly Property WT() As UInt16
        Get
            Return UInt16(BlockOffset + 34)
        End Get
    End Property

    ''' <summary>
    ''' Starting and Ending are the raw bytes at 36 and 37.
    ''' </summary>
    Public ReadOnly Property WL() As Struct_WLSettings
        Get
            Dim s As Struct_WLSettings

            s.Starting = UInt8(BlockOffset + 36)
            s.Ending = UInt8(BlockOffset + 37)

            Return s

        End Get
    End Property

    Public ReadOnly Property WA() As Byte
        Get
            Return UInt8(BlockOffset + 38)
        End Get
    End Property

    ''' <summary>
    ''' Reads offsets 40..41; byte 39, between WA and this field, is not read.
    ''' </summary>
    Public ReadOnly Property TransmitLagDistance() As UInt16
        Get
            Return UInt16(BlockOffset + 40)
        End Get
    End Property

    ''' <summary>
    ''' The delimiter argument overwrites the "-" set by the structure's constructor, and the eight
    ''' bytes come from offsets 42..49 in order.
    ''' </summary>
    Public ReadOnly Property CpuBoardSerialNumber(Optional delimiter As String = "-") As Struct_CPUBoardSerialNumber
        Get
            Dim cnt As Integer = 8
            Dim s As New Struct_CPUBoardSerialNumber(cnt)

            s.d = delimiter

            For X As Integer = 0 To cnt - 1
                s.b(X) = UInt8(BlockOffset + 42 + X)
            Next

            Return s
        End Get
    End Property

    ''' <summary>
    ''' WB spans 50..51 and CQ sits at 52; byte 53 is not read.
    ''' </summary>
    Public ReadOnly Property WB() As UInt16
        Get
            Return UInt16(BlockOffset + 50)
        End Get
    End Property

    Public ReadOnly Property CQ() As Byte
        Get
            Return UInt8(BlockOffset + 52)
        End Get
    End Property

    ''' <summary>
    ''' Spans offsets 54..57, which is why BeamAngle starts at 58.
    ''' </summary>
    Public ReadOnly Property InstrumentSerialNumber() As UInt32
        Get
            Return UInt32(BlockOffset + 54)
        End Get
    End Property

    ''' <summary>
    ''' Starts at the same offset as InstrumentSerialNumber but reads only two bytes, and TextDump
    ''' does not print it.
    ''' </summary>
    Public ReadOnly Property SerialNumber() As UInt16
        Get
            Return UInt16(BlockOffset + 54)
        End Get
    End Property

    Public ReadOnly Property BeamAngle() As Byte
        Get
            Return UInt8(BlockOffset + 58)
        End Get
    End Property


    ''' <summary>
    ''' Each line is the KeyStr label for the given width and delimiter, followed by the value and
    ''' vbNewLine. Every property it names is read once per call, in block offset order. TP and
    ''' SensorsAvailable are passed without ToString, so AppendFormat calls their ToString itself,
    ''' and SensorsAvailable therefore prints in the same form as EZ.
    ''' </summary>
    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New StringBuilder


        sb.AppendFormat("{0}{1}{2}", KeyStr("CPU F/W VER.", width, delim), CpuFwVer, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("CPU F/W REV.", width, delim), CpuFwRev, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("SYSTEM CONFIGURATION", width, delim), SystemConfiguration.ToString, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("REAL/SIM FLAG", width, delim), RealSimFlag, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("LAG LENGTH", width, delim), LagLength, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("NUMBER OF BEAMS", width, delim), NumberOfBeams, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("WN", width, delim), WN, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("WP", width, delim), WP, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("WS", width, delim), WS, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("WF", width, delim), WF, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("WM", width, delim), WM, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("WC", width, delim), WC, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("NO. CODE REPS", width, delim), NoCodeReps, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("WG", width, delim), WG, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("WE", width, delim), WE, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("TP", width, delim), TP, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("EX", width, delim), EX.ToString, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("EA", width, delim), EA, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("EB", width, delim), EB, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("EZ", width, delim), EZ.ToString, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("SENSOR AVAILABLE", width, delim), SensorsAvailable, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("BIN 1 DISTANCE", width, delim), Bin1Distance, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("WT", width, delim), WT, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("WL", width, delim), WL.ToString(), vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("WA", width, delim), WA, vbNewLine)
        sb.AppendFormat("{0}{1}{2}", KeyStr("TRANSMIT LAG DISTANCE", width, delim), TransmitLagDistance, vbNewLine)

        ' Passes "-" explicitly, so the dump uses hyphens whatever the optional default is.
        sb.AppendFormat("{0}{1}{2}", KeyStr("CPU BOARD SERIAL NUMBER", width, delim), CpuBoardSerialNumber("-").ToString, vbNewLine)


        sb.AppendFormat("{0}{1}{2}", KeyStr("WB", width, delim), WB, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("CQ", width, delim), CQ, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("INSTRUMENT SERIAL NUMBER", width, delim), InstrumentSerialNumber, vbNewLine)

        sb.AppendFormat("{0}{1}{2}", KeyStr("BEAM ANGLE", width, delim), BeamAngle, vbNewLine)


        Return sb.ToString

    End Function

    ''' <summary>
    ''' These values follow the decoder's own order, not the three-character code, e.g. "110" maps
    ''' to Is38kHz, which is 7.
    ''' </summary>
    Public Enum Enum_kHz
        Unknown = 0
        Is75kHz = 1
        Is150kHz = 2
        Is300kHz = 3
        Is600kHz = 4
        Is1200kHz = 5
        Is2400kHz = 6
        Is38kHz = 7
    End Enum

    Public Enum Enum_BeamPat
        Unknown = 0
        Convex = 1
        Concave = 2
    End Enum

    Public Enum Enum_SensorConfig
        Unknown = 0
        No1 = 1
        No2 = 2
        No3 = 3
    End Enum

    Public Enum Enum_XDCR
        Unknown = 0
        NotAttached = 1
        Attached = 2
    End Enum

    Public Enum Enum_FacingBeam
        Unknown = 0
        DownFacing = 1
        UpFacing = 2
    End Enum

    Public Enum Enum_BeamAngle
        Unknown = 0
        Is15E = 1
        Is20E = 2
        Is30E = 3
        Other = 4
    End Enum

    Public Enum Enum_BeamJanusConfig
        Unknown = 0
        Is4Beam = 1
        Is5Beam1Demod = 2
        IS5Beam2Demod = 3
        BeamConfig_4Janus300 = 4
        BeamConfig_OtherOr5Janus75_20degree = 5
    End Enum

    Public Enum Enum_RealSimFlagValue
        Unknown = 0
        Real = 1
        Sim = 2
    End Enum

    ''' <summary>
    ''' LSB and MSB keep the raw text so the decoded enum names can be checked against the original
    ''' characters.
    ''' </summary>
    Public Structure Struct_SystemConfiguration
        Dim LSB As String
        Dim MSB As String
        Dim kHz As Enum_kHz
        Dim BeamPat As Enum_BeamPat
        Dim SensorConfig As Enum_SensorConfig
        Dim XDCR As Enum_XDCR
        Dim FacingBeam As Enum_FacingBeam
        Dim BeamAngle As Enum_BeamAngle
        Dim BeamJanusConfig As Enum_BeamJanusConfig

        Public Overrides Function ToString() As String
            ' Prints the raw text first, e.g. "11001010-01000001 (Is300kHz, Convex, No1, Attached,
            ' UpFacing, Is20E, Is4Beam)".
            Return String.Format("{0}-{1} ({2}, {3}, {4}, {5}, {6}, {7}, {8})", LSB, MSB, kHz, BeamPat, SensorConfig, XDCR, FacingBeam, BeamAngle, BeamJanusConfig)
        End Function


    End Structure

    Public Enum Enum_EXCoordinates
        Unknown = 0
        Beam = 1
        Instrument = 2
        Ship = 3
        Earth = 4
    End Enum

    ''' <summary>
    ''' Kind of observation, compared with Pblc.ObservationDataType (0: moving ADCP survey).
    ''' </summary>
    Public Enum Enum_EXdataType
        ADCP = 0
    End Enum

    ''' <summary>
    ''' Instrument type, compared with Pblc.ADCPType (1: RiverRay).
    ''' </summary>
    Public Enum Enum_deviceType
        RiverRay = 1
    End Enum

    ''' <summary>
    ''' B holds the whole byte as text; the other fields are decoded from its characters by the EX
    ''' getter.
    ''' </summary>
    Public Structure Struct_EXSettings
        Dim B As String
        Dim Coordinates As Enum_EXCoordinates
        Dim UsedTilts As Boolean
        Dim Used3BeamSolution As Boolean
        Dim UsedBinMapping As Boolean

        Public Overrides Function ToString() As String
            Return String.Format("{0} (Coord:{1}, Tilt:{2}, 3BeamSolution:{3}, BinMapping:{4})", B, Coordinates, UsedTilts, Used3BeamSolution, UsedBinMapping)
        End Function

    End Structure


    Public Structure Struct_EZSensorSource
        Dim B As String
        Dim CalcSpeedOfSound As Boolean
        Dim DepthSensor As Boolean
        Dim HeadingSensour As Boolean
        Dim PitchSensour As Boolean
        Dim RollSensour As Boolean
        Dim ConductivitySensor As Boolean
        Dim TemparetureSensour As Boolean

        ''' <summary>
        ''' Lists the names of the true flags in a fixed order. A separator is added only when the
        ''' builder already holds text, so there is never a leading comma, e.g. depth and heading
        ''' set give "B (DepthSensor, HeadingSensour)" and no flags give "B ()".
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As New StringBuilder

            If CalcSpeedOfSound Then
                If s.Length > 0 Then s.Append(", ")
                s.Append("CalcSpeedOfSound")
            End If

            If DepthSensor Then
                If s.Length > 0 Then s.Append(", ")
                s.Append("DepthSensor")
            End If

            If HeadingSensour Then
                If s.Length > 0 Then s.Append(", ")
                s.Append("HeadingSensour")
            End If

            If PitchSensour Then
                If s.Length > 0 Then s.Append(", ")
                s.Append("PitchSensour")
            End If

            If RollSensour Then
                If s.Length > 0 Then s.Append(", ")
                s.Append("RollSensour")
            End If

            If ConductivitySensor Then
                If s.Length > 0 Then s.Append(", ")
                s.Append("ConductivitySensor")
            End If

            If TemparetureSensour Then
                If s.Length > 0 Then s.Append(", ")
                s.Append("TemparetureSensour")
            End If

            Return String.Format("{0} ({1})", B, s.ToString)

        End Function

    End Structure


    ''' <summary>
    ''' Holds the two bytes read by WL, and ToString prints them as plain numbers.
    ''' </summary>
    Public Structure Struct_WLSettings
        Dim Starting As Byte
        Dim Ending As Byte

        Public Overrides Function ToString() As String
            Return String.Format("Starting:{0} Ending:{1}", Starting, Ending)
        End Function
    End Structure

    ''' <summary>
    ''' b holds the serial bytes and d is the text placed between them.
    ''' </summary>
    Public Structure Struct_CPUBoardSerialNumber
        Dim b() As Byte
        Dim d As String

        ''' <summary>
        ''' Sizes b to cnt elements and sets d to "-"; the getter always passes 8.
        ''' </summary>
        Sub New(cnt As Integer)
            ReDim b(0 To cnt - 1)
            d = "-"
        End Sub

        ''' <summary>
        ''' Indexes b(0) through b(7), so b needs at least eight elements. Each byte becomes two
        ''' upper-case hex digits joined by d, e.g. bytes 1, 162, 0, 15, ... give "01-A2-00-0F-...".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("{0:X2}{1}{2:X2}{3}{4:X2}{5}{6:X2}{7}{8:X2}{9}{10:X2}{11}{12:X2}{13}{14:X2}", _
                                 b(0), d, b(1), d, b(2), d, b(3), d, b(4), d, b(5), d, b(6), d, b(7))

        End Function

    End Structure


End Class
