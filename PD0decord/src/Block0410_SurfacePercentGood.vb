' Decodes a surface percent-good grid of four unsigned bytes per bin and returns it as doubles,
' either raw per beam or reduced to one figure per bin. AllValues and BinValues return the raw
' bytes. AllValue and BinValue sum a bin's four beam bytes and divide by four. Every property
' reads the stream on each access, and the bin count from the constructor bounds the all-bin
' views. TextDump prints all four views in turn with three decimals.
Option Strict On
Option Explicit On

Public Class Block0410_SurfacePercentGood
    Inherits BlockBase

    Private Const MAX_BEAM_COUNT As Integer = 4
    Private Const BIN_BYTES As Integer = 4

    ''' <summary>
    ''' Number of bins; sizes the arrays in AllValues and AllValue and bounds the loops in TextDump.
    ''' </summary>
    Private _numberCell As Integer = 0

    ''' <param name="ens_offset">Block#x Offset from Beginning of Ensemble Data</param>
    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long, numberCell As Integer)

        MyBase.New(ms, ens_offset, block_offset)

        _numberCell = numberCell

    End Sub

    Public ReadOnly Property AllValues() As Double(,)
        Get
            Dim values(_numberCell - 1, MAX_BEAM_COUNT - 1) As Double

            For bin = 0 To _numberCell - 1
                For beamNo = 0 To MAX_BEAM_COUNT - 1
                    ' Example: bin 1, beam 2 (both 0-based) reads BlockOffset + ID_BYTES + 4 + 2.
                    values(bin, beamNo) = Me.UInt8(BlockOffset + ID_BYTES + bin * BIN_BYTES + beamNo)
                Next
            Next
            Return values
        End Get
    End Property

    ''' <summary>
    ''' binNo is 1-based and this is the default property, so obj(1) gives the first bin's four beam
    ''' bytes.
    ''' </summary>
    Default Public ReadOnly Property BinValues(binNo As Integer) As Double()
        Get
            Dim values(MAX_BEAM_COUNT - 1) As Double

            For beamNo = 0 To MAX_BEAM_COUNT - 1
                values(beamNo) = Me.UInt8(BlockOffset + ID_BYTES + (binNo - 1) * BIN_BYTES + beamNo)
            Next

            Return values
        End Get
    End Property

    Public ReadOnly Property AllValue() As Double()
        Get
            Dim values(_numberCell - 1) As Double
            Dim value As Double = 0.0

            For bin = 0 To _numberCell - 1
                ' Reset for each bin so that bin's sum starts from zero.
                value = 0.0
                For beamNo = 0 To MAX_BEAM_COUNT - 1
                    value = value + Me.UInt8(BlockOffset + ID_BYTES + bin * BIN_BYTES + beamNo)
                Next
                ' The sum is rounded to a whole number and then divided, so each result is a
                ' multiple of 0.25. For example, bytes 90, 91, 92 and 100 sum to 373 and give
                ' 93.25.
                values(bin) = Math.Round(value, 0, MidpointRounding.AwayFromZero) / MAX_BEAM_COUNT
            Next

            Return values
        End Get
    End Property

    ''' <summary>
    ''' Same reduction as AllValue, for one bin, with binNo counted from 1.
    ''' </summary>
    Public ReadOnly Property BinValue(binNo As Integer) As Double
        Get
            Dim value As Double = 0.0

            For beamNo = 0 To MAX_BEAM_COUNT - 1
                value = value + Me.UInt8(BlockOffset + ID_BYTES + (binNo - 1) * BIN_BYTES + beamNo)
            Next

            Return Math.Round(value, 0, MidpointRounding.AwayFromZero) / MAX_BEAM_COUNT
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim l_sb As New Text.StringBuilder

        l_sb.AppendFormat("{0}{1}", "～SurfacePercentGood", Environment.NewLine)

        l_sb.AppendFormat("{0}{1}", "--AllValues", Environment.NewLine)

        Dim l_values(,) As Double = Me.AllValues
        For bin = 0 To _numberCell - 1
            For beamNo = 0 To MAX_BEAM_COUNT - 1
                l_sb.AppendFormat("{0}{1:0.000}{2}",
                                  KeyStr(String.Format("SurfacePercentGood-Bin:{0},Beam:{1}", bin + 1, beamNo + 1), width, delim),
                                  l_values(bin, beamNo),
                                  vbCrLf)
            Next
        Next
        l_sb.AppendFormat("{0}{1}", "--BinValues", Environment.NewLine)
        Dim v() As Double
        For bin = 0 To _numberCell - 1
            l_sb.AppendFormat("{0}{1}",
                              String.Format("---Bin:{0}", bin + 1), Environment.NewLine)
            v = Me.BinValues(bin + 1)
            For beamNo = 0 To MAX_BEAM_COUNT - 1
                l_sb.AppendFormat("{0}{1:0.000}{2}",
                                  KeyStr(String.Format("SurfacePercentGood-Beam:{0}", beamNo + 1), width, delim),
                                  v(beamNo),
                                  vbCrLf)
            Next
        Next

        ' AllValue and BinValue use the same arithmetic, so these last two sections show the same
        ' number for each bin.
        l_sb.AppendFormat("{0}{1}", "--AllValue", Environment.NewLine)
        Dim v1() As Double = Me.AllValue
        For bin = 0 To _numberCell - 1
            l_sb.AppendFormat("{0}{1:0.000}{2}",
                              KeyStr(String.Format("SurfacePercentGood-Bin:{0}", bin + 1), width, delim),
                              v1(bin),
                              vbCrLf)
        Next

        ' This section prints BinValue, one averaged figure per bin, under the same header text as
        ' the earlier per-beam section.
        l_sb.AppendFormat("{0}{1}", "--BinValues", Environment.NewLine)
        For bin = 0 To _numberCell - 1
            l_sb.AppendFormat("{0}{1}",
                              String.Format("---Bin:{0}", bin + 1), Environment.NewLine)
            l_sb.AppendFormat("{0}{1:0.000}{2}",
                              KeyStr("SurfacePercentGood-Single", width, delim),
                              Me.BinValue(bin + 1),
                              vbCrLf)
        Next

        Return l_sb.ToString
    End Function

End Class
