''' <summary>
''' Reads a DBT sentence stored as text at BlockOffset + 14. Each field is taken from a fixed byte
''' position, not found by splitting the text on separators. The depths in feet, metres and the F
''' field each span four bytes, followed by a one-character indicator. DBT scales the feet reading,
''' and TextDump prints the raw text, the scaled value and every field.
''' </summary>
Public Class NMEA106_DBT : Inherits BlockBase_Nmea

#Region "コンストラクタ"

    ''' <summary>コンストラクタ</summary>
    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)

        MyBase.New(ms, ens_offset, block_offset)

    End Sub

#End Region

#Region "インスタンスメソッド"

    Public ReadOnly Property DBT As Double
        Get
            ' Scales the feet reading by 30.5, so 10.0 gives 305.0.
            Return Me.WaterDepth_ft * 30.5
        End Get
    End Property

    Public ReadOnly Property WaterDepth_ft As Double
        Get
            ' The number starts 7 bytes into the text; the feet indicator at 11 leaves four bytes
            ' for it.
            Return Me.Numeric32(Me.BlockOffset + 14 + 7)
        End Get
    End Property

    Public ReadOnly Property FeetIndicator As String
        Get
            Return Me.RawString(Me.BlockOffset + 14 + 11, 1)
        End Get
    End Property

    Public ReadOnly Property WaterDepth_m As Double
        Get
            ' The metre value occupies positions 12 to 15, right after the feet indicator at 11;
            ' its own indicator is at 16.
            Return Me.Numeric32(Me.BlockOffset + 14 + 12)
        End Get
    End Property

    Public ReadOnly Property MeterIndicator As String
        Get
            Return Me.RawString(Me.BlockOffset + 14 + 16, 1)
        End Get
    End Property

    Public ReadOnly Property WaterDepth_F As Double
        Get
            ' The F value occupies positions 17 to 20, with its indicator at 21; because positions
            ' are fixed, a sentence whose numbers have another width would shift every later
            ' field.
            Return Me.Numeric32(Me.BlockOffset + 14 + 17)
        End Get
    End Property

    Public ReadOnly Property FathomIndicator As String
        Get
            Return Me.RawString(Me.BlockOffset + 14 + 21, 1)
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String

        Dim buf As New System.Text.StringBuilder

        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("BlockOffset", width, delim), Me.BlockOffset, vbCrLf)
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("Address", width, delim), Me.EnsembleOffset + Me.BlockOffset + ID_BYTES, vbCrLf)

        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("DataLength", width, delim), Me.DataLength, vbCrLf)

        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("DBT-TX", width, delim), Me.ALLText, vbCrLf)

        ' DBT and the three depths print with one decimal.
        buf.AppendFormat("{0}{1:0.0}{2}", Me.KeyStr("DBT", width, delim), Me.DBT, vbCrLf)
        buf.AppendFormat("{0}{1:0.0}{2}", Me.KeyStr("WaterDepth_ft", width, delim), Me.WaterDepth_ft, vbCrLf)
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("*FeetIndicator", width, delim), Me.FeetIndicator, vbCrLf)
        buf.AppendFormat("{0}{1:0.0}{2}", Me.KeyStr("*WaterDepth_m", width, delim), Me.WaterDepth_m, vbCrLf)
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("*MeterIndicator", width, delim), Me.MeterIndicator, vbCrLf)
        buf.AppendFormat("{0}{1:0.0}{2}", Me.KeyStr("*WaterDepth_F", width, delim), Me.WaterDepth_F, vbCrLf)
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("*FathomIndicator", width, delim), Me.FathomIndicator, vbCrLf)

        buf.AppendLine("")

        Return buf.ToString

    End Function

#End Region

End Class
