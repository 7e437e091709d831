''' <summary>
''' Reads four one-byte background values, one per beam, from just after the block's ID bytes in an
''' ensemble held in a memory stream, and lists them as text with one line per beam.
''' </summary>
Public Class Block0C02_WQBackground
    Inherits BlockBase

    Public Sub New(ByVal ms As System.IO.MemoryStream, ByVal ens_offset As Long, ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)

    End Sub

    Public ReadOnly Property WQ_Background() As Byte()
        Get
            ' Five slots, indices 0 to 4: beam N goes in slot N, so slot 0 stays zero and callers
            ' index by beam number.
            Dim wq(4) As Byte
            For i As Integer = 1 To 4
                wq(i) = Me.UInt8(Me.BlockOffset + Me.ID_BYTES + (i - 1))
            Next

            Return wq
        End Get
    End Property

    Public Overrides Function TextDump(ByVal width As Integer, ByVal delim As String) As String
        Dim sb As New Text.StringBuilder
        Dim sb2 As New Text.StringBuilder

        Dim wq() As Byte

        wq = Me.WQ_Background

        For i As Integer = 1 To 4
            sb2.AppendFormat("Beam:{0}, Val:{1}{2}", i, wq(i), Environment.NewLine)
        Next

        sb.AppendFormat("{0}{1}{2}", KeyStr("WQ_Background", width, delim), sb2, Environment.NewLine)

        Return sb.ToString()
    End Function
End Class
