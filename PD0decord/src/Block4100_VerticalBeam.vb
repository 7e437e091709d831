''' <summary>
''' Offsets are in bytes from the block start. Bytes 0–1 hold the ID. The properties use literal
''' offsets that match AddressIndex.
''' </summary>
Public Class Block4100_VerticalBeam

    Inherits BlockBase

    Private Enum AddressIndex
        ID = 0
        EvalAmp = 2
        RSSIAmp = 3
        RangeToBottom = 4
        Status = 8
    End Enum


    ''' <summary>
    ''' All three arguments go unchanged to BlockBase; Ensemble passes the shared stream, the
    ''' ensemble start and this block's offset taken from the header.
    ''' </summary>
    Sub New(ByVal ms As IO.MemoryStream, ByVal ens_offset As Long, ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub

    Public ReadOnly Property EvalAmp() As Integer
        Get
            ' One unsigned byte is read, so the value always lies between 0 and 255, whatever the
            ' property's type.
            Return MyBase.UInt8(BlockOffset + 2)
        End Get
    End Property

    Public ReadOnly Property RSSIAmp() As Integer
        Get
            Return MyBase.UInt8(BlockOffset + 3)
        End Get
    End Property

    Public ReadOnly Property RangeToBottom() As Double
        Get
            ' Unsigned 32-bit value at offsets 4-7, returned without scaling.
            Return MyBase.UInt32(BlockOffset + 4)
        End Get
    End Property
    Public ReadOnly Property VerticalBTRange() As Double     'RangeToBottomと同じ。混乱を避けるためにエイリアスを設定
        Get
            Return RangeToBottom
        End Get
    End Property

    Public ReadOnly Property FiveBeamStatus() As Integer
        Get
            ' Byte 8 follows the four range bytes at offsets 4 to 7; as an unsigned byte it lies
            ' between 0 and 255.
            Return MyBase.UInt8(BlockOffset + 8)
        End Get
    End Property

    ''' <summary>
    ''' Each of the five lines is a KeyStr key, then the value, then a line break, so the result
    ''' ends with a line break.
    ''' </summary>
    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New System.Text.StringBuilder

        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("*EvalAmp", width, delim), Me.EvalAmp, Environment.NewLine)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("*RSSIAmp", width, delim), Me.RSSIAmp, Environment.NewLine)
        ' RangeToBottom holds a whole number, so the three decimals are always zero: 1500 prints
        ' as 1500.000. The next line prints the same value under the alias.
        sb.AppendFormat("{0}{1:0.000}{2}", MyBase.KeyStr("*RangeToBottom", width, delim), Me.RangeToBottom, Environment.NewLine)
        sb.AppendFormat("{0}{1:0.000}{2}", MyBase.KeyStr("VerticalBTRange", width, delim), Me.VerticalBTRange, Environment.NewLine)
        sb.AppendFormat("{0}{1}{2}", MyBase.KeyStr("FiveBeamStatus", width, delim), Me.FiveBeamStatus, Environment.NewLine)

        Return sb.ToString()
    End Function

End Class
