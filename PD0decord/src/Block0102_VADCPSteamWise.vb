' Reads a table of three 2-byte values per bin from a block in the shared memory stream and prints
' it as keyed text. SteamWise walks WN bins that start 40 bytes past the block offset, each 6
' bytes wide with 2 bytes per value, and returns a WN by 3 array. TextDump calls it and writes one
' line per bin and value, numbering both from 1.
Option Strict On
Option Explicit On

Public Class Block0102_VADCPSteamWise
    Inherits BlockBase

    Private ReadOnly BEAM_BYTES As Integer = 2
    Private ReadOnly BIN_BYTES As Integer = 6
    Private ReadOnly ADDRESS_STEAMWISE As Integer = 40

    Public WN As Integer

    Public Sub New(ms As System.IO.MemoryStream, ens_offset As Long, block_offset As Long, wn As Integer)
        MyBase.New(ms, ens_offset, block_offset)

        Me.WN = wn
    End Sub

    Public Function SteamWise() As Double(,)
        Dim beamOffset As Integer
        Dim binOffset As Integer
        Dim l_Value As Integer
        Dim values(WN - 1, 2) As Double

        For bin = 0 To WN - 1
            binOffset = BIN_BYTES * bin

            For beamNo = 0 To 2
                beamOffset = BEAM_BYTES * beamNo

                ' Example: bin 2, value 1 (both 0-based) reads BlockOffset + 40 + 12 + 2, which is
                ' BlockOffset + 54.
                l_Value = Me.SInt16(BlockOffset + ADDRESS_STEAMWISE + binOffset + beamOffset)

                values(bin, beamNo) = Convert.ToDouble(l_Value)
            Next
        Next

        Return values
    End Function

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim l_sb As New System.Text.StringBuilder

        l_sb.AppendFormat("～{0}{1}", Me.GetType.Name, Environment.NewLine)

        Dim values(,) As Double = Me.SteamWise

        For bin = 0 To WN - 1
            For beamNo = 0 To 2
                l_sb.AppendFormat("{0}{1}{2}",
                                   KeyStr(String.Format("SteamWise-Bin:{0},Beam:{1}", bin + 1, beamNo + 1), width, delim),
                                   values(bin, beamNo),
                                   vbCrLf)
            Next
        Next

        Return l_sb.ToString
    End Function

End Class
