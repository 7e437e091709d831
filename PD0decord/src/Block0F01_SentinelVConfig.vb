''' <summary>
''' Vertical beam leader (0F01). After the ID: +2 depth cells, +4 vertical pings, +6 depth cell
''' size (cm), +8 first cell range (cm), +10 vertical mode, +12 transmit, +14 lag, +16 code
''' elements, each an unsigned 16-bit value.
''' </summary>
Public Class Block0F01_SentinelVConfig
    Inherits BlockBase

    ''' <summary>
    ''' No bytes are read here; each property decodes its field from the stream every time it is
    ''' read.
    ''' </summary>
    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub

    Public ReadOnly Property SV_NumberCell As Integer
        Get
            ' Offsets are literal from the block start, with no ID_BYTES term, so +2 is the first
            ' word after the 2-byte ID. This count is what the vertical-beam blocks take as
            ' numberCell; for example, 30 sizes their arrays to 30 cells.
            Return Me.UInt16(BlockOffset + 2)
        End Get
    End Property

    Public ReadOnly Property SV_Pings As Integer
        Get
            ' Each field is an unsigned 16-bit read widened to Integer, so values run from 0 to
            ' 65535 and never come back negative.
            Return Me.UInt16(BlockOffset + 4)
        End Get
    End Property

    Public ReadOnly Property SV_DepthCell As Integer
        Get
            Return Me.UInt16(BlockOffset + 6)
        End Get
    End Property

    Public ReadOnly Property SV_FirstCellRange As Integer
        Get
            Return Me.UInt16(BlockOffset + 8)
        End Get
    End Property

    Public ReadOnly Property SV_Vmode As Integer
        Get
            Return Me.UInt16(BlockOffset + 10)
        End Get
    End Property

    Public ReadOnly Property SV_Transmit As Integer
        Get
            Return Me.UInt16(BlockOffset + 12)
        End Get
    End Property

    Public ReadOnly Property SV_Lag As Integer
        Get
            Return Me.UInt16(BlockOffset + 14)
        End Get
    End Property

    Public ReadOnly Property SV_CodeElements As Integer
        Get
            Return Me.UInt16(BlockOffset + 16)
        End Get
    End Property

    ''' <summary>
    ''' Fields print one per line in byte order from +2 to +16, with raw unscaled values, each
    ''' followed by CRLF.
    ''' </summary>
    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New Text.StringBuilder
        sb.AppendFormat("{0}{1}{2}", KeyStr("SV_NumberCell", width, delim), SV_NumberCell, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("SV_Pings", width, delim), SV_Pings, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("SV_DepthCell", width, delim), SV_DepthCell, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("SV_FirstCellRange", width, delim), SV_FirstCellRange, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("SV_Vmode", width, delim), SV_Vmode, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("SV_Transmit", width, delim), SV_Transmit, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("SV_Lag", width, delim), SV_Lag, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("SV_CodeElements", width, delim), SV_CodeElements, vbCrLf)
        Return sb.ToString
    End Function
End Class
