' Verifies or rewrites the 16-bit ensemble checksum. Calculate seeks the attached stream to
' MemoryStream_Offset and sums enslen0 bytes modulo 65536. Read fetches the stored value at
' enslen0, IsCorrect compares the two, and Update writes the computed sum there. Calculate leaves
' the stream position moved.
Imports System.IO
Public Class BlockFFFF_CheckSum
    Inherits LSBFirst3

    Public Sub New(ms As IO.MemoryStream, ms_offset As Int64)
        MyBase.New()
        Attach(ms, ms_offset)
    End Sub

#Region "Read / Calculate / IsCorrect"
    ''' <summary>
    ''' 読み込み
    ''' </summary>
    Public Function Read(enslen0 As UInt16) As UInt16
        Return Me.UInt16(enslen0)
    End Function

    ''' <summary>
    ''' チェックサムを計算する
    ''' </summary>
    Public Function Calculate(enslen0 As UInt16) As UInt16
        'ファイル先頭からエンサンブルの終端前までを加算
        Dim acc As Integer = 0
        Dim mystream As IO.MemoryStream : mystream = Me.MemoryStream
        mystream.Seek(Me.MemoryStream_Offset, SeekOrigin.Begin)
        For i As Int64 = 0 To enslen0 - 1
            acc += mystream.ReadByte()
        Next
        ' Keeps the low 16 bits, so a byte sum of 70000 gives 4464.
        acc = acc Mod 65536
        Return Convert.ToUInt16(acc)
    End Function

    ''' <summary>
    ''' チェックサムは正確か？
    ''' </summary>
    Public Function IsCorrect(enslen0 As UInt16) As Boolean
        Return Me.Read(enslen0) = Me.Calculate(enslen0)
    End Function

    ''' <summary>
    ''' チェックサムを更新
    ''' </summary>
    Public Sub Update(enslen0 As UInt16)
        Me.UInt16(enslen0) = Me.Calculate(enslen0)
    End Sub
#End Region

End Class
