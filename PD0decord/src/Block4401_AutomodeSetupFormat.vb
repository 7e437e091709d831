' Prints the first byte of a block twice, once as SInt8 reads it and once as UInt8 reads it; no
' other field is decoded.
Option Strict On
Option Explicit On


Public Class Block4401_AutomodeSetupFormat
    Inherits BlockBase


    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)

    End Sub

    ''' <summary>The signed twin of UInt8.</summary>
    Protected ReadOnly Property S08(Pos As Long) As SByte
        Get
            Return SInt8(Pos)
        End Get
    End Property


    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim l_sb As New System.Text.StringBuilder

        l_sb.AppendFormat("～{0}{1}", Me.GetType.Name, Environment.NewLine)

        ' Both reads use BlockOffset itself, so the two lines show the same byte, signed and
        ' unsigned.
        l_sb.AppendFormat("{0}{1}{2}",
             KeyStr("S08", width, delim), Me.S08(Me.BlockOffset),
             vbCrLf)
        l_sb.AppendFormat("{0}{1}{2}",
            KeyStr("U08", width, delim), Me.UInt8(Me.BlockOffset),
            vbCrLf)

        Return l_sb.ToString
    End Function

End Class
