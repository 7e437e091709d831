''' <summary>
''' Surface cell velocity (0110): four signed 16-bit beam values (mm/s) per cell, packed back to
''' back after the ID. The cell count comes from the surface leader (0010).
''' </summary>
Public Class Block0110_SurfaceVelocity
    Inherits BlockBase

    Private Const MAX_BEAM_COUNT As Integer = 4
    Private Const BEAM_BYTES As Integer = 2
    ''' <summary>
    ''' Each cell takes 8 bytes (4 beams of 2 bytes), so cell index 2, beam index 3 is read at
    ''' ID_BYTES + 2*8 + 3*2 = ID_BYTES + 22.
    ''' </summary>
    Private Const BIN_BYTES As Integer = BEAM_BYTES * MAX_BEAM_COUNT

    Public ReadOnly BAD As Int16 = -32768

    Private _numberCell As Integer = 0

    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long, numberCell As Integer)
        MyBase.New(ms, ens_offset, block_offset)
        _numberCell = numberCell
    End Sub

    Public ReadOnly Property AllValues() As Integer(,)
        Get
            ' With _numberCell 0 the first bound is -1, which gives an empty array and the loops
            ' never run.
            Dim values(_numberCell - 1, MAX_BEAM_COUNT - 1) As Integer
            For bin = 0 To _numberCell - 1
                For beamNo = 0 To MAX_BEAM_COUNT - 1
                    ' Raw signed values are returned as they are; a beam holding -32768 comes back
                    ' equal to BAD, and callers must compare it themselves.
                    values(bin, beamNo) = Me.SInt16(BlockOffset + ID_BYTES + bin * BIN_BYTES + beamNo * BEAM_BYTES)
                Next
            Next
            Return values
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New Text.StringBuilder
        Dim values(,) As Integer = Me.AllValues
        For bin = 0 To _numberCell - 1
            For beamNo = 0 To MAX_BEAM_COUNT - 1
                ' Labels are 1-based, so array index (0, 0) prints as Bin:1,Beam:1.
                sb.AppendFormat("{0}{1}{2}", KeyStr(String.Format("SurfaceVelocity-Bin:{0},Beam:{1}", bin + 1, beamNo + 1), width, delim), values(bin, beamNo), vbCrLf)
            Next
        Next
        Return sb.ToString
    End Function
End Class
