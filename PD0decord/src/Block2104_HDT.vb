''' <summary>
''' Reads a short comma-separated heading sentence from the stream and exposes the value after the
''' first comma as HDT; TextDump prints only that value.
''' </summary>
Public Class Block2104_HDT
    Inherits BlockBase

    Const LENGTH_RAW_DATA As Integer = 38

    Sub New(ByVal ms As IO.MemoryStream, ByVal ens_offset As Long, ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub

    Private Enum ItemTypeHDT
        Header = 0
        Heading = 1
        TrueIndicator = 2
    End Enum

    Private Function GetRawItems() As String()
        Return MyBase.RawString(BlockOffset + ID_BYTES, LENGTH_RAW_DATA).Split(Char.Parse(","))
    End Function


    Public ReadOnly Property HDT() As Double
        Get
            Dim itms() As String = Me.GetRawItems()
            ' Fewer than two items means there is no heading field to index.
            If itms.Count < 2 Then Return 0
            Dim dbl As String = itms(ItemTypeHDT.Heading)
            ' IsNumeric screens the text before CDbl, so an empty or non-numeric field returns 0
            ' instead of throwing.
            If Not IsNumeric(dbl) Then Return 0
            Return CDbl(dbl)
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New System.Text.StringBuilder

        sb.AppendFormat("{0}{1}{2}", KeyStr("HDT", width, delim), Me.HDT, vbCrLf)
        Return sb.ToString()
    End Function

End Class
