''' <summary>
''' Depth below transducer sentence (DBT): feet, f, metres, M, fathoms, F.
''' </summary>
Public Class Block2100_DBT
    Inherits BlockBase

    Const LENGTH_RAW_DATA As Integer = 38

    Sub New(ByVal ms As IO.MemoryStream, ByVal ens_offset As Long, ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub

    Private Enum ItemTypeDBT
        Header = 0
        DepthFeet = 1
        FeetIndicator = 2
        DepthMeter = 3
        MeterIndicator = 4
    End Enum

    Private Function GetRawItems() As String()
        Return MyBase.RawString(BlockOffset + ID_BYTES, LENGTH_RAW_DATA).Split(Char.Parse(","))
    End Function

    ''' <summary>
    ''' Depth in cm, from the metre field. A missing or blank depth returns 0.
    ''' </summary>
    Public ReadOnly Property DBT() As Double
        Get
            Dim itms() As String = Me.GetRawItems()
            If itms.Count <= ItemTypeDBT.DepthMeter Then Return 0
            Dim depthText As String = itms(ItemTypeDBT.DepthMeter)
            If Not IsNumeric(depthText) Then Return 0
            Return CDbl(depthText) * 100
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New System.Text.StringBuilder
        sb.AppendFormat("{0}{1}{2}", KeyStr("DBT", width, delim), Me.DBT, vbCrLf)
        Return sb.ToString()
    End Function
End Class
