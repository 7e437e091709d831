' Reads a grid of per-bin, per-beam byte values that follows the block ID and returns it three
' ways: as a bin-by-beam matrix, as one bin's four beams, or as one beam across all bins. Each
' getter reads the stream again and replaces any value below CorrelationFilter with 9999, so a new
' filter takes effect on the next read. TextDump writes all three views in turn, labelled with
' 1-based bin and beam numbers.
Imports System.Text
Public Class Block0210_SurfaceCorrelation
    Inherits BlockBase
    ''' <summary>
    ''' Every offset assumes four beams packed into four bytes per bin, one byte per beam.
    ''' </summary>
    Const MAX_BEAM_COUNT As Integer = 4
    Const BIN_BYTES As Integer = 4
    ''' <summary>
    ''' The bin count given by the caller sizes every returned array; at zero, AllValues and
    ''' BeamValues return empty arrays.
    ''' </summary>
    Dim _numberCell As Integer = 0
    Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long, numberCell As Integer)
        MyBase.New(ms, ens_offset, block_offset)
        _numberCell = numberCell
    End Sub

    ''' <summary>
    ''' Starts at 0, so no non-negative value is replaced until a caller raises it.
    ''' </summary>
    Dim _CorrelationFilter As Integer
    Property CorrelationFilter As Integer
        Get
            Return _CorrelationFilter
        End Get
        Set(value As Integer)
            _CorrelationFilter = value
        End Set
    End Property

    ReadOnly Property AllValues As Integer(,)
        Get
            Dim rtn_values(_numberCell - 1, MAX_BEAM_COUNT - 1) As Integer
            For i As Integer = 0 To _numberCell - 1
                For j As Integer = 0 To MAX_BEAM_COUNT - 1
                    ' Bin i and beam j (both 0-based) sit at ID_BYTES + i*4 + j past the block
                    ' start, so bin 2, beam 3 is read at ID_BYTES + 11.
                    rtn_values(i, j) = UInt8(BlockOffset + ID_BYTES + i * BIN_BYTES + j)
                    If rtn_values(i, j) < CorrelationFilter Then
                        rtn_values(i, j) = 9999
                    End If
                Next
            Next
            Return rtn_values
        End Get
    End Property
    ''' <summary>
    ''' binNo is 1-based, so BinValues(1) reads the first four bytes after the ID and matches
    ''' AllValues row 0.
    ''' </summary>
    Default ReadOnly Property BinValues(binNo As Integer) As Integer()
        Get
            Dim rtn_values(MAX_BEAM_COUNT - 1) As Integer
            For i As Integer = 0 To MAX_BEAM_COUNT - 1
                rtn_values(i) = UInt8(BlockOffset + ID_BYTES + (binNo - 1) * 4 + i)
                If rtn_values(i) < CorrelationFilter Then
                    rtn_values(i) = 9999
                End If
            Next
            Return rtn_values
        End Get
    End Property


    ''' <summary>
    ''' beamNo is 1-based and selects one byte in each bin, so beam 2 reads ID_BYTES + 1, + 5, + 9
    ''' and so on.
    ''' </summary>
    ReadOnly Property BeamValues(beamNo As Integer) As Integer()
        Get
            Dim values(_numberCell - 1) As Integer
            For i As Integer = 0 To _numberCell - 1
                values(i) = UInt8(BlockOffset + ID_BYTES + i * BIN_BYTES + (beamNo - 1))
                If values(i) < CorrelationFilter Then
                    values(i) = 9999
                End If
            Next
            Return values
        End Get
    End Property
    ''' <summary>
    ''' The same bytes appear three times in different groupings, and the 1-based labels match the
    ''' arguments that BinValues and BeamValues take.
    ''' </summary>
    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New StringBuilder
        sb.AppendFormat("{0}{1}", "～SurfaceCorrelation", System.Environment.NewLine)
        sb.AppendFormat("{0}{1}", "--AllValues", System.Environment.NewLine)
        Dim vv(,) As Integer
        vv = AllValues
        For i As Integer = 0 To _numberCell - 1
            For j As Integer = 0 To MAX_BEAM_COUNT - 1
                sb.AppendFormat("{0}{1}{2}", KeyStr(String.Format("SurfaceCorrelation-Bin:{0},Beam:{1}", i + 1, j + 1), width, delim), vv(i, j), vbCrLf)
            Next
        Next

        sb.AppendFormat("{0}{1}", "--BinValues", System.Environment.NewLine)
        For i As Integer = 0 To _numberCell - 1
            sb.AppendFormat("{0}{1}", String.Format("---Bin:{0}", i + 1), System.Environment.NewLine)
            Dim vs() As Integer = BinValues(i + 1)
            For j As Integer = 0 To MAX_BEAM_COUNT - 1
                sb.AppendFormat("{0}{1}{2}", KeyStr(String.Format("SurfaceCorrelation-Beam:{0}", j + 1), width, delim), vs(j), vbCrLf)
            Next

        Next

        sb.AppendFormat("{0}{1}", "--BeamValues", System.Environment.NewLine)
        For i As Integer = 0 To MAX_BEAM_COUNT - 1
            sb.AppendFormat("{0}{1}", String.Format("---Beam:{0}", i + 1), System.Environment.NewLine)
            Dim vs() As Integer = BeamValues(i + 1)
            For j As Integer = 0 To _numberCell - 1
                sb.AppendFormat("{0}{1}{2}", KeyStr(String.Format("SurfaceCorrelation-Bin:{0}", j + 1), width, delim), vs(j), vbCrLf)
            Next
        Next

        Return sb.ToString
    End Function
End Class
