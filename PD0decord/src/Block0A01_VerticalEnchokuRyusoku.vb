''' <summary>
''' Vertical beam velocity (0A00): one signed 16-bit value per cell, mm/s, stored cell after cell
''' after the ID bytes. The cell count comes from the vertical-beam leader (0F01).
''' </summary>
Public Class Block0A01_VerticalEnchokuRyusoku
    Inherits BlockBase

    Private Const CELL_BYTES As Integer = 2

    Public ReadOnly BAD As Int16 = -32768

    Private _numberCell As Integer = 0

    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long, numberCell As Integer)
        MyBase.New(ms, ens_offset, block_offset)
        _numberCell = numberCell
    End Sub

    Public ReadOnly Property SV5_Vel As Integer()
        Get
            Dim values(_numberCell - 1) As Integer
            For cell = 0 To _numberCell - 1
                values(cell) = Me.SInt16(BlockOffset + ID_BYTES + cell * CELL_BYTES)
            Next
            Return values
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New Text.StringBuilder
        Dim values() As Integer = Me.SV5_Vel
        For cell = 0 To _numberCell - 1
            sb.AppendFormat("{0}{1}{2}", KeyStr(String.Format("SV5_Vel-Bin:{0}", cell + 1), width, delim), values(cell), vbCrLf)
        Next
        Return sb.ToString
    End Function
End Class
