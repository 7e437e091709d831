''' <summary>
''' Reads the ensemble header: the 16-bit ensemble length at BlockOffset + 2, the block count byte
''' at + 5, and from + 6 a table of BlockCount 16-bit offsets, two bytes each, so entry i sits at +
''' 6 + 2i. EnsBytes_WithCS is that length plus 2, and AllOffset returns the table. TextDump prints
''' the length, the count, and the offsets in decimal and four-digit hex, so offsets 20 and 79
''' appear as "20 79(0014 004F)".
''' </summary>
Public Class Block7F7F_Header
    Inherits BlockBase

#Region "Public Sub New()"
    Public Sub New(ms As IO.MemoryStream, ens_offset As Int64, block_offset As Int64)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub
#End Region

#Region "EnsBytes_WithoutCS"
    Public ReadOnly Property EnsBytes_WithoutCS() As UInt16
        Get
            Return Me.UInt16(Me.BlockOffset + 2)
        End Get
    End Property
#End Region

#Region "EnsBytes_WithCS"
    Public ReadOnly Property EnsBytes_WithCS() As UInt16
        Get
            ' The sum is an Integer, so a stored length of 65534 or 65535 makes the conversion
            ' back to UInt16 throw OverflowException.
            Return Me.UInt16(Me.BlockOffset + 2) + 2
        End Get
    End Property
#End Region

#Region "BlockCount"
    Public ReadOnly Property BlockCount() As Byte
        Get
            Return Me.UInt8(Me.BlockOffset + 5)
        End Get
    End Property
#End Region

#Region "AllOffset"
    Public Function AllOffset() As UInt16()
        Dim nom As Byte = Me.BlockCount
        ' A BlockCount of 0 gives an upper bound of -1, so an empty array comes back and the loop
        ' does not run.
        Dim rtn(Me.BlockCount - 1) As UInt16
        For i As Integer = 0 To nom - 1
            rtn(i) = Me.UInt16(Me.BlockOffset + 6 + (2 * i))
        Next
        Return rtn
    End Function
#End Region

#Region " File Out "
    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim rtn As New System.Text.StringBuilder
        rtn.AppendFormat("{0}{1}{2}", KeyStr("EnsBytes w/o CS", width, delim), Me.EnsBytes_WithoutCS, vbCrLf)
        rtn.AppendFormat("{0}{1}{2}", KeyStr("Block Counts", width, delim), Me.BlockCount, vbCrLf)
        Dim alo As UInt16() = Me.AllOffset()
        Dim rtn_lo As String = ""
        Dim rtn_hi As String = ""
        If Not IsNothing(alo) Then
            For i As Integer = 0 To alo.Length - 1
                rtn_lo &= alo(i).ToString & " "
                rtn_hi &= alo(i).ToString("X4") & " "
            Next
            rtn_lo = rtn_lo.Trim
            rtn_hi = rtn_hi.Trim
        End If
        rtn.AppendFormat("{0}{1}({2}){3}", KeyStr("Offset", width, delim), rtn_lo, rtn_hi, vbCrLf)
        Return rtn.ToString
    End Function
#End Region

End Class
