''' <summary>
''' Decodes no fields; TextDump writes only a wave-dash marker and the runtime type name, so the
''' block shows up by name in dumps.
''' </summary>
Public Class Block7000_SentinelVAddress
    Inherits BlockBase

    Sub New(ByVal ms As IO.MemoryStream, ByVal ens_offset As Long, ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New System.Text.StringBuilder

        sb.AppendFormat("～{0}{1}", Me.GetType.Name, Environment.NewLine)


        Return sb.ToString()
    End Function

End Class
