' Decodes a surface status grid of four unsigned bytes per bin into doubles and prints it.
' AllValues returns every bin and beam, sized by the bin count given to the constructor. The
' default property BinValues returns one bin's four bytes, with bins counted from 1. Both read the
' stream on each access, starting ID_BYTES past the block offset, and TextDump prints both views
' with three decimals.
Option Strict On
Option Explicit On

Public Class Block0510_SurfaceStatus
    Inherits BlockBase

    Private Const MAX_BEAM_COUNT As Integer = 4
    Private Const BIN_BYTES As Integer = 4

    ''' <summary>
    ''' Number of bins; sizes AllValues and bounds the loops in TextDump.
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
                    ' Each bin spans four bytes, one per beam; bin 2, beam 0 (both 0-based) reads
                    ' BlockOffset + ID_BYTES + 8.
                    values(bin, beamNo) = Me.UInt8(BlockOffset + ID_BYTES + bin * BIN_BYTES + beamNo)
                Next
            Next
            Return values
        End Get
    End Property

    Default Public ReadOnly Property BinValues(binNo As Integer) As Double()
        Get
            Dim values(MAX_BEAM_COUNT - 1) As Double

            For beamNo = 0 To MAX_BEAM_COUNT - 1
                ' binNo 1 maps to the first bin, so (binNo - 1) turns the 1-based argument into a
                ' 0-based stride count.
                values(beamNo) = Me.UInt8(BlockOffset + ID_BYTES + (binNo - 1) * BIN_BYTES + beamNo)
            Next

            Return values
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim l_sb As New Text.StringBuilder

        l_sb.AppendFormat("{0}{1}", "～SurfaceStatus", Environment.NewLine)

        l_sb.AppendFormat("{0}{1}", "--AllValues", Environment.NewLine)

        Dim l_values(,) As Double = Me.AllValues
        For bin = 0 To _numberCell - 1
            For beamNo = 0 To MAX_BEAM_COUNT - 1
                l_sb.AppendFormat("{0}{1:0.000}{2}",
                                  KeyStr(String.Format("SurfaceStatus-Bin:{0},Beam:{1}", bin + 1, beamNo + 1), width, delim),
                                  l_values(bin, beamNo),
                                  vbCrLf)
            Next
        Next

        l_sb.AppendFormat("{0}{1}", "--BinValues", Environment.NewLine)
        Dim v() As Double
        For bin = 0 To _numberCell - 1
            l_sb.AppendFormat("{0}{1}",
                              String.Format("---Bin:{0}", bin + 1), Environment.NewLine)
            ' Passes bin + 1 because BinValues counts bins from 1.
            v = Me.BinValues(bin + 1)
            For beamNo = 0 To MAX_BEAM_COUNT - 1
                l_sb.AppendFormat("{0}{1:0.000}{2}",
                                  KeyStr(String.Format("SurfaceStatus-Beam:{0}", beamNo + 1), width, delim),
                                  v(beamNo),
                                  vbCrLf)
            Next
        Next

        Return l_sb.ToString
    End Function

End Class
