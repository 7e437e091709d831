''' <summary>
''' Holds one signed 16-bit value.
''' </summary>
Public Class Block4000_VADCPVBeam
    Inherits BlockBase

    Sub New(ByVal ms As IO.MemoryStream, ByVal ens_offset As Long, ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub
    ''' <summary>
    ''' Reads a signed 16-bit value two bytes into the block. Its range of -32768 to 32767 gives
    ''' -327.68 to 327.67.
    ''' </summary>
    Public ReadOnly Property VbeamSurface() As Double
        Get
            ' Raw value divided by 100: 1234 reads as 12.34.
            Return MyBase.SInt16(BlockOffset + 2) / 100
        End Get
    End Property
    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New System.Text.StringBuilder
        ' Writes a heading line with the class name before the value line.
        sb.AppendFormat("～{0}{1}", Me.GetType.Name, Environment.NewLine)
        sb.AppendFormat("{0}{1:0.000}{2}", MyBase.KeyStr("VbeamSurface", width, delim), Me.VbeamSurface, Environment.NewLine)

        Return sb.ToString()
    End Function

End Class
