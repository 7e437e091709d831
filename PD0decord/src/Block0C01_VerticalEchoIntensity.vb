''' <summary>
''' Vertical beam echo intensity (0C00): one unsigned byte per cell, stored cell after cell after the ID bytes.
''' The cell count comes from the vertical-beam leader (0F01).
''' </summary>
Public Class Block0C01_VerticalEchoIntensity
    Inherits BlockBase

    Private _numberCell As Integer = 0

    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long, numberCell As Integer)
        MyBase.New(ms, ens_offset, block_offset)
        _numberCell = numberCell
    End Sub

    Public ReadOnly Property SV5_Echo As Byte()
        Get
            Dim values(_numberCell - 1) As Byte
            For cell = 0 To _numberCell - 1
                values(cell) = Me.UInt8(BlockOffset + ID_BYTES + cell)
            Next
            Return values
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New Text.StringBuilder
        Dim values() As Byte = Me.SV5_Echo
        For cell = 0 To _numberCell - 1
            sb.AppendFormat("{0}{1}{2}", KeyStr(String.Format("SV5_Echo-Bin:{0}", cell + 1), width, delim), values(cell), vbCrLf)
        Next
        Return sb.ToString
    End Function
End Class
