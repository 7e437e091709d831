' Reads a 4 by 4 matrix of 2-byte signed values stored row by row after a 2-byte block ID, and
' prints each element with its row and column. Matrix reads the stream on each access and returns
' an array indexed from 1. TextDump uses the same 1-based indexes for its labels.
Option Strict On
Option Explicit On

Public Class Block3200_SentinelVTransfomation
    Inherits BlockBase

    Private Enum AddressIndex
        ID = 0
        DataStart = 2
    End Enum

    Private Const COUNT_MATRIX_COL As Integer = 4
    Private Const COUNT_MATRIX_ROW As Integer = 4

    Private Const BYTE_COUNT_ROW_DATA As Integer = 8
    Private Const BYTE_COUNT_COL_DATA As Integer = 2

    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub

    Public ReadOnly Property Matrix As Double(,)
        Get
            ' Bounds of 4 give indexes 0 to 4. Only 1 to 4 are filled, so row 0 and column 0 stay
            ' zero and callers must index from 1.
            Dim values(COUNT_MATRIX_COL, COUNT_MATRIX_ROW) As Double

            For row = 1 To COUNT_MATRIX_ROW
                For col = 1 To COUNT_MATRIX_COL
                    ' Each row takes 8 bytes and each column 2 (a signed 16-bit component).
                    ' Example: row 2, col 3 reads BlockOffset + 2 + 8 + 4, which is BlockOffset + 14.
                    values(row, col) =
                        Me.SInt16(
                            BlockOffset + AddressIndex.DataStart +
                            (row - 1) * BYTE_COUNT_ROW_DATA +
                            (col - 1) * BYTE_COUNT_COL_DATA)
                Next
            Next
            Return values
        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim l_sb As New System.Text.StringBuilder

        l_sb.AppendFormat("～{0}{1}", Me.GetType.Name, Environment.NewLine)

        Dim l_matrix(,) As Double = Me.Matrix
        ' Loops from 1 to match how Matrix fills the array.
        For row = 1 To COUNT_MATRIX_ROW
            For col = 1 To COUNT_MATRIX_COL
                l_sb.AppendFormat("{0}{1}{2}",
                    KeyStr(String.Format("Matrix Row:{0}, Col:{1}", row, col), width, delim),
                    l_matrix(row, col),
                    vbCrLf)
            Next
        Next

        Return l_sb.ToString
    End Function

End Class
