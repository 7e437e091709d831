''' <summary>
''' Surface layer leader (0010): after the ID, the number of surface cells (1 byte), the surface
''' cell size in cm (2 bytes) and the distance to the first surface cell in cm (2 bytes).
''' </summary>
Public Class Block0010_SurfaceID
    Inherits BlockBase

    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub

    Public ReadOnly Property Surface_NumberCell As Integer
        Get
            Return Me.UInt8(BlockOffset + ID_BYTES)
        End Get
    End Property

    Public ReadOnly Property Surface_DepthCell As Integer
        Get
            Return Me.UInt16(BlockOffset + ID_BYTES + 1)
        End Get
    End Property

    Public ReadOnly Property Surface_Bin1Distance As Integer
        Get
            Return Me.UInt16(BlockOffset + ID_BYTES + 3)
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New Text.StringBuilder
        sb.AppendFormat("{0}{1}{2}", KeyStr("Surface_NumberCell", width, delim), Surface_NumberCell, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("Surface_DepthCell", width, delim), Surface_DepthCell, vbCrLf)
        sb.AppendFormat("{0}{1}{2}", KeyStr("Surface_Bin1Distance", width, delim), Surface_Bin1Distance, vbCrLf)
        Return sb.ToString
    End Function
End Class
