' Decodes a per-bin surface echo grid of four unsigned bytes per bin and offers three views of it:
' the whole grid, one bin, or one beam across all bins. All three read the stream on each access,
' starting ID_BYTES past the block offset, so nothing is cached. The bin count passed to the
' constructor sets how far AllValues and BeamValues read. TextDump prints the three views one
' after another.
Option Strict On
Option Explicit On

Public Class Block0310_SurfaceEcho
    Inherits BlockBase

    ''' <summary>
    ''' Each bin is four one-byte beam values, so the bin stride equals the beam count.
    ''' </summary>
    Private Const MAX_BEAM_COUNT As Integer = 4
    Private Const BIN_BYTES As Integer = 4

    ''' <summary>
    ''' Number of bins; sizes the arrays in AllValues and BeamValues and bounds the loops in
    ''' TextDump.
    ''' </summary>
    Private _numberCell As Integer = 0

    ''' <param name="ens_offset">Block#x Offset from Beginning of Ensemble Data</param>
    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long, numberCell As Integer)

        MyBase.New(ms, ens_offset, block_offset)

        _numberCell = numberCell

    End Sub

    Public ReadOnly Property AllValues() As Integer(,)
        Get
            Dim values(_numberCell - 1, MAX_BEAM_COUNT - 1) As Integer

            For bin = 0 To _numberCell - 1
                For beamNo = 0 To MAX_BEAM_COUNT - 1
                    ' Example: bin 2, beam 3 (both 0-based) reads BlockOffset + ID_BYTES + 8 + 3.
                    values(bin, beamNo) = Me.UInt8(BlockOffset + ID_BYTES + bin * BIN_BYTES + beamNo)
                Next
            Next
            Return values
        End Get
    End Property

    ''' <summary>
    ''' binNo is 1-based and this is the default property, so obj(1) returns the first bin's four
    ''' beams, the same as row 0 of AllValues; binNo is not checked against the bin count.
    ''' </summary>
    Default Public ReadOnly Property BinValues(binNo As Integer) As Integer()
        Get
            Dim values(MAX_BEAM_COUNT - 1) As Integer

            For beamNo = 0 To MAX_BEAM_COUNT - 1
                values(beamNo) = Me.UInt8(BlockOffset + ID_BYTES + (binNo - 1) * BIN_BYTES + beamNo)
            Next

            Return values
        End Get
    End Property

    ''' <summary>
    ''' beamNo is 1-based: beamNo 1 takes byte 0 of every bin, giving one column of AllValues.
    ''' </summary>
    Public ReadOnly Property BeamValues(beamNo As Integer) As Integer()
        Get
            Dim values(_numberCell - 1) As Integer

            For bin = 0 To _numberCell - 1
                values(bin) = Me.UInt8(BlockOffset + ID_BYTES + bin * BIN_BYTES +
                                        (beamNo - 1))
            Next

            Return values
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim l_sb As New Text.StringBuilder

        l_sb.AppendFormat("{0}{1}", "～SurfaceEcho", Environment.NewLine)

        l_sb.AppendFormat("{0}{1}", "--AllValues", Environment.NewLine)

        Dim l_values(,) As Integer = Me.AllValues
        For bin = 0 To _numberCell - 1
            For beamNo = 0 To MAX_BEAM_COUNT - 1
                l_sb.AppendFormat("{0}{1}{2}",
                                  KeyStr(String.Format("SurfaceEcho-Bin:{0},Beam:{1}", bin + 1, beamNo + 1), width, delim),
                                  l_values(bin, beamNo),
                                  vbCrLf)
            Next
        Next

        l_sb.AppendFormat("{0}{1}", "--BinValues", Environment.NewLine)
        Dim v1() As Integer
        For bin = 0 To _numberCell - 1
            l_sb.AppendFormat("{0}{1}",
                              String.Format("---Bin:{0}", bin + 1), Environment.NewLine)
            ' Passes bin + 1 because BinValues counts bins from 1.
            v1 = Me.BinValues(bin + 1)
            For beamNo = 0 To MAX_BEAM_COUNT - 1
                l_sb.AppendFormat("{0}{1}{2}",
                                  KeyStr(String.Format("SurfaceEcho-Beam:{0}", beamNo + 1), width, delim),
                                  v1(beamNo),
                                  vbCrLf)
            Next
        Next

        l_sb.AppendFormat("{0}{1}", "--BeamValues", Environment.NewLine)
        Dim v2() As Integer
        For beamNo = 0 To MAX_BEAM_COUNT - 1
            l_sb.AppendFormat("{0}{1}",
                              String.Format("---Beam:{0}", beamNo + 1), Environment.NewLine)
            ' Likewise beamNo + 1 for the 1-based BeamValues.
            v2 = BeamValues(beamNo + 1)
            For bin = 0 To _numberCell - 1
                l_sb.AppendFormat("{0}{1}{2}",
                                  KeyStr(String.Format("SurfaceEcho-Bin:{0}", bin + 1), width, delim),
                                  v2(bin),
                                  vbCrLf)
            Next
        Next

        Return l_sb.ToString
    End Function

End Class
