''' <summary>
''' Reads a block of one-byte values laid out as WN rows of four beams each, stored after the first
''' ID_BYTES bytes of the block. AllValues returns the whole grid with 0-based indexes. BinValues,
''' BeamValues and BinBeamValue take 1-based bin and beam numbers and return one row, one column or
''' one cell. WriteErr overwrites the whole grid with one value, and TextDump prints it row by row.
''' </summary>
Public MustInherit Class BlockBase_CorrelationM_EchoI_PercentG
    Inherits BlockBase


#Region "定数"

    Private ReadOnly BEAM_BYTES As Integer = 1
    Private ReadOnly BIN_BYTES As Integer = 4

#End Region

#Region "プロパティ"

    ''' <summary>ウェーブ数量</summary>
    Public WN As Integer

#End Region

#Region "コンストラクタ"

    ''' <summary>コンストラクタ</summary>
    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long, wn As Integer)

        MyBase.New(ms, ens_offset, block_offset)
        Me.WN = wn

    End Sub

#End Region

#Region "インスタンスメソッド"

    ''' <summary>
    ''' Each value sits at BlockOffset + ID_BYTES + 4*bin + beam, so each row is a run of four
    ''' consecutive bytes; with WN = 0 the loops do not run and an empty grid is returned.
    ''' </summary>
    Public Function AllValues() As Byte(,)

        Dim ret(WN - 1, 3) As Byte
        Dim bin_offset As Integer
        Dim beam_offset As Integer

        For bin_index = 0 To WN - 1
            bin_offset = BIN_BYTES * bin_index
            For beam_index = 0 To 3
                beam_offset = BEAM_BYTES * beam_index
                ret(bin_index, beam_index) = UInt8(BlockOffset + ID_BYTES + bin_offset + beam_offset)
            Next
        Next

        Return ret
    End Function

    Public Function BinValues(bin_no As Integer) As Byte()

        Dim ret(3) As Byte
        ' bin_no counts from 1, so bin 1 starts right after the ID bytes and each later bin starts
        ' BIN_BYTES further on.
        Dim bin_offset As Integer = BIN_BYTES * (bin_no - 1)
        Dim beam_offset As Integer
        For beam_index = 0 To 3
            beam_offset = BEAM_BYTES * beam_index
            ret(beam_index) = UInt8(BlockOffset + ID_BYTES + bin_offset + beam_offset)
        Next

        Return ret
    End Function

    Public Function BeamValues(beam_no As Integer) As Byte()

        Dim ret(WN - 1) As Byte
        Dim bin_offset As Integer
        ' beam_no counts from 1; stepping bins by BIN_BYTES while the beam offset stays fixed
        ' walks one column of the grid.
        Dim beam_offset As Integer = BEAM_BYTES * (beam_no - 1)
        For bin_index = 0 To WN - 1
            bin_offset = BIN_BYTES * bin_index
            ret(bin_index) = UInt8(BlockOffset + ID_BYTES + bin_offset + beam_offset)
        Next

        Return ret
    End Function

    Public Function BinBeamValue(bin_no As Integer, beam_no As Integer) As Byte

        ' Example: bin_no 3 and beam_no 2 give 4*2 + 1*1 = 9, so the byte read is at BlockOffset +
        ' 2 + 9 = BlockOffset + 11.
        Dim bin_offset As Integer = BIN_BYTES * (bin_no - 1)
        Dim beam_offset As Integer = BEAM_BYTES * (beam_no - 1)

        Return UInt8(BlockOffset + ID_BYTES + bin_offset + beam_offset)

    End Function

    ''' <summary>
    ''' Writes the same byte into all WN×4 positions, using the same addressing as AllValues.
    ''' </summary>
    Protected Sub WriteErr(value As Byte)

        Dim bin_offset As Integer
        Dim beam_offset As Integer
        For bin_index = 0 To WN - 1
            bin_offset = BIN_BYTES * bin_index
            For beam_index = 0 To 3
                beam_offset = BEAM_BYTES * beam_index
                UInt8(BlockOffset + ID_BYTES + bin_offset + beam_offset) = CByte(value)
            Next
        Next

    End Sub

    Public Overrides Function TextDump(width As Integer, delim As String) As String

        Dim buf As New System.Text.StringBuilder
        Dim values As Byte(,) = Me.AllValues

        ' Prints one line per row: its 1-based number, then the four beam bytes separated by
        ' commas.
        For index = 0 To Me.WN - 1
            buf.AppendFormat("{0}, {1}, {2}, {3}, {4}", index + 1, values(index, 0), values(index, 1), values(index, 2), values(index, 3))
            buf.AppendLine()
        Next

        Return buf.ToString

    End Function


#End Region

End Class
