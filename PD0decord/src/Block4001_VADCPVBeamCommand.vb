' Holds the stream and offsets of a block but decodes none of its bytes; its text dump is only a
' header line naming the type.
Option Strict On
Option Explicit On

Public Class Block4001_VADCPVBeamCommand
    Inherits BlockBase

    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)

    End Sub

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim l_sb As New System.Text.StringBuilder

        l_sb.AppendFormat("～{0}{1}", Me.GetType.Name, Environment.NewLine)

        Return l_sb.ToString
    End Function

End Class
