''' <summary>
''' Abstract base for a data block inside an ensemble. The constructor attaches the stream at the
''' ensemble offset and records BlockOffset. Subclasses read their fields from BlockOffset past the
''' first ID_BYTES bytes and render them through TextDump.
''' </summary>
Public MustInherit Class BlockBase : Inherits LSBFirst3

#Region "定数"

    Protected ReadOnly ID_BYTES As Integer = 2

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' ブロックオフセット
    ''' </summary>
    Protected ReadOnly BlockOffset As Long

#End Region

#Region "コンストラクタ"

    ''' <summary>コンストラクタ</summary>
    Protected Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)

        Me.Attach(ms, ens_offset)
        Me.BlockOffset = block_offset

    End Sub

#End Region

#Region "インスタンスメソッド"

    Public MustOverride Function TextDump(width As Integer, delim As String) As String

    ''' <summary>
    ''' エンセンブル内のオフセット位置
    ''' </summary>
    Public ReadOnly Property EnsembleOffset As Long
        Get
            Return Me.MemoryStream_Offset
        End Get
    End Property

    ''' <summary>
    ''' Pads the label to width, then adds delim and a space: "DBT", 6, ":" gives "DBT   : ".
    ''' </summary>
    Protected Function KeyStr(s As String, width As Integer, delim As String) As String
        Return String.Format("{0}{1} ", s.PadRight(width), delim)
    End Function

#End Region

End Class
