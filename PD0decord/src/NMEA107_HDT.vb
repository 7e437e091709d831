''' <summary>
''' Reads an HDT sentence stored as text at BlockOffset + 14 from fixed positions: an eight-byte
''' number at offset 7 and a one-character indicator at 15. HDT and Heading return the same reading,
''' and TextDump prints both along with the block's location and raw text.
''' </summary>
Public Class NMEA107_HDT : Inherits BlockBase_Nmea

#Region "コンストラクタ"

    ''' <summary>コンストラクタ</summary>
    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)

        MyBase.New(ms, ens_offset, block_offset)

    End Sub

#End Region

#Region "インスタンスメソッド"

    Public ReadOnly Property HDT As Double
        Get
            ' Numeric64 reads from offset 7; the indicator at 15 leaves eight bytes for the
            ' number, twice the width of the DBT fields.
            Return Me.Numeric64(Me.BlockOffset + 14 + 7)
        End Get
    End Property

    Public ReadOnly Property Heading As Double
        Get
            Return Me.Numeric64(Me.BlockOffset + 14 + 7)
        End Get
    End Property

    Public ReadOnly Property TrueIndicator As String
        Get
            Return Me.RawString(Me.BlockOffset + 14 + 15, 1)
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String

        Dim buf As New System.Text.StringBuilder

        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("BlockOffset", width, delim), Me.BlockOffset, vbCrLf)
        ' Address is the ensemble offset plus the block offset plus ID_BYTES, the same sum the
        ' other blocks print.
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("Address", width, delim), Me.EnsembleOffset + Me.BlockOffset + ID_BYTES, vbCrLf)

        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("DataLength", width, delim), Me.DataLength, vbCrLf)

        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("HDT-TX", width, delim), Me.ALLText, vbCrLf)

        buf.AppendFormat("{0}{1:0.0}{2}", Me.KeyStr("HDT", width, delim), Me.HDT, vbCrLf)
        buf.AppendFormat("{0}{1:0.0}{2}", Me.KeyStr("*Heading", width, delim), Me.Heading, vbCrLf)
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("*TrueIndicator", width, delim), Me.TrueIndicator, vbCrLf)

        buf.AppendLine("")

        Return buf.ToString

    End Function

#End Region

End Class
