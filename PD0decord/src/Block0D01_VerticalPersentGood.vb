''' <summary>
''' Vertical beam percent good (0D00): one unsigned byte per cell, stored cell after cell after the ID bytes.
''' The cell count comes from the vertical-beam leader (0F01).
''' </summary>
Public Class Block0D01_VerticalPersentGood
    Inherits BlockBase

    Private _numberCell As Integer = 0

    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long, numberCell As Integer)
        MyBase.New(ms, ens_offset, block_offset)
        _numberCell = numberCell
    End Sub

    Public ReadOnly Property SV5_PGood As Integer()
        Get
            Dim values(_numberCell - 1) As Integer
            For cell = 0 To _numberCell - 1
                values(cell) = Me.UInt8(BlockOffset + ID_BYTES + cell)
            Next
            Return values
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New Text.StringBuilder
        Dim values() As Integer = Me.SV5_PGood
        For cell = 0 To _numberCell - 1
            sb.AppendFormat("{0}{1}{2}", KeyStr(String.Format("SV5_PGood-Bin:{0}", cell + 1), width, delim), values(cell), vbCrLf)
        Next
        Return sb.ToString
    End Function
End Class
