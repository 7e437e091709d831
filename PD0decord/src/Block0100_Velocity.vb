''' <summary>
''' Gives indexed access to a velocity block that follows ID_BYTES as WN bins of four beams, each
''' value a two-byte signed integer, with bins stored one after another. Every accessor computes
''' BlockOffset + ID_BYTES + 8 × bin index + 2 × beam index, so bin 3, beam 2 sits 18 bytes past the
''' ID. AllValues and the loops use 0-based indices, while BinValues, BeamValues and BinBeamValue
''' take 1-based numbers. calc_AllValues builds on BinBeamValue, WriteErr overwrites the same cells
''' with BAD, and TextDump prints AllValues one bin per line. WN is set by the constructor and sizes
''' every array and loop.
''' </summary>
Public Class Block0100_Velocity
    Inherits BlockBase

    Private ReadOnly BEAM_BYTES As Integer = 2
    ''' <summary>
    ''' Eight bytes per bin: four beams of BEAM_BYTES each.
    ''' </summary>
    Private ReadOnly BIN_BYTES As Integer = BEAM_BYTES * 4

    Public WN As Integer
    Public ReadOnly BAD As Int16 = -32768

    Public Sub New(ms As IO.MemoryStream, ens_offset As Int64, block_offset As Int64, wn As Integer)
        MyBase.New(ms, ens_offset, block_offset)
        Me.WN = wn
    End Sub

    Public Function AllValues() As Int16(,)
        Dim rtn(WN - 1, 3) As Int16
        Dim bin_offset, beam_offset As Integer
        For bin_no As Integer = 0 To WN - 1
            bin_offset = BIN_BYTES * bin_no
            For beam_no As Integer = 0 To 3
                beam_offset = BEAM_BYTES * beam_no
                rtn(bin_no, beam_no) = SInt16(BlockOffset + Me.ID_BYTES + bin_offset + beam_offset)
            Next
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' True Eastをxに一致させる
    ''' </summary>
    Public Function calc_AllValues(scalfact As Double, missdeg As Double) As Double(,)
        Dim rtn(WN - 1, 1) As Double
        For bin_no As Integer = 0 To WN - 1
            Dim mag_e, mag_n As Double : Dim mag_a, drct As Double
            ' Beams 1 and 2 are scaled by scalfact and combined into the magnitude mag_a. The
            ' direction from Fun_Ryuukou is shifted by missdeg, then column 0 gets mag_a × Sin and
            ' column 1 gets mag_a × Cos of that angle.
            mag_e = BinBeamValue(bin_no + 1, 1) * scalfact
            mag_n = BinBeamValue(bin_no + 1, 2) * scalfact
            mag_a = Math.Sqrt(mag_e ^ 2 + mag_n ^ 2)
            drct = ((HFfunctions.Fun_Ryuukou(mag_e, mag_n) + missdeg) Mod 360) * HFfunctions.Radian
            rtn(bin_no, 0) = mag_a * Math.Sin(drct)
            rtn(bin_no, 1) = mag_a * Math.Cos(drct)
        Next
        Return rtn
    End Function

    Public Function BinValues(bin_no As Integer) As Int16()
        Dim rtn(3) As Int16
        Dim bin_offset, beam_offset As Integer
        bin_offset = BIN_BYTES * (bin_no - 1)
        For beam_no As Integer = 0 To 3
            beam_offset = BEAM_BYTES * beam_no
            rtn(beam_no) = SInt16(BlockOffset + Me.ID_BYTES + bin_offset + beam_offset)
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Get all values of Beam_no th beam
    ''' </summary>
    ''' <param name="beam_no">beam no.1-4</param>
    Public Function BeamValues(beam_no As Integer) As Int16()
        Dim rtn(WN - 1) As Int16
        Dim bin_offset, beam_offset As Integer
        beam_offset = BEAM_BYTES * (beam_no - 1)
        For bin_no As Integer = 0 To WN - 1
            bin_offset = BIN_BYTES * bin_no
            rtn(bin_no) = SInt16(BlockOffset + ID_BYTES + bin_offset + beam_offset)
        Next
        Return rtn
    End Function

    Public Function BinBeamValue(bin_no As Integer, beam_no As Integer) As Int16
        Dim bin_offset, beam_offset As Integer
        bin_offset = BIN_BYTES * (bin_no - 1)
        beam_offset = BEAM_BYTES * (beam_no - 1)
        Return SInt16(BlockOffset + ID_BYTES + bin_offset + beam_offset)
    End Function

    Public Sub WriteErr()
        Dim bin_offset, beam_offset As Integer
        For bin_no As Integer = 0 To WN - 1
            bin_offset = BIN_BYTES * bin_no
            For beam_no As Integer = 0 To 3
                beam_offset = BEAM_BYTES * beam_no
                ' Every cell of every bin and beam receives -32768, the smallest Int16.
                SInt16(BlockOffset + ID_BYTES + bin_offset + beam_offset) = BAD
            Next
        Next
    End Sub

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim rtn As New Text.StringBuilder
        Dim alv As Int16(,)
        alv = AllValues()
        For i As Integer = 0 To WN - 1
            rtn.AppendFormat("{0}, {1}, {2}, {3}, {4}", i + 1, alv(i, 0), alv(i, 1), alv(i, 2), alv(i, 3))
            rtn.AppendLine()
        Next
        Return rtn.ToString
    End Function

End Class
