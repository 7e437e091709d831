''' <summary>
''' Screens velocity rows by percent-good. Err_PGlimitVal walks the WN bins and takes c from the
''' inherited BinBeamValue: for selector 1–4 it uses that beam, for 14 the sum of beams 1 and 4, and
''' for 0 or any other selector it uses 0. A bin whose c reaches val keeps its four c_ref columns;
''' otherwise columns 0–2 become vel_BAD and column 3 becomes vel_BAD_deg, 999. For example, val 50
''' with beams 1 and 4 at 30 and 25 keeps the bin, since 55 ≥ 50. WriteErr hands BAD, 0, to the base
''' overload.
''' </summary>
Public Class Block0400_PercentGood
    Inherits BlockBase_CorrelationM_EchoI_PercentG

    Public ReadOnly BAD As Byte = 0
    Public ReadOnly PERFECT As Byte = 100

    Public ReadOnly vel_BAD As Int16 = -32768
    Public ReadOnly vel_BAD_deg As Int16 = 999

#Region "Public Sub New()"
    Public Sub New(ms As IO.MemoryStream, ens_offset As Int64, block_offset As Int64, wn As Integer)
        MyBase.New(ms, ens_offset, block_offset, wn)
        Me.WN = wn
    End Sub
#End Region

    ''' <summary>
    ''' 値によって速度をerr値にする
    ''' </summary>
    Public Function Err_PGlimitVal(c_ref As Double(,), beam As Integer, val As Integer) As Double(,)
        ' c_ref needs at least WN rows and four columns.
        Dim rtn(WN - 1, 3) As Double
        Dim c As Integer
        For bin_no As Integer = 0 To WN - 1
            Select Case beam
                Case 0
                    c = 0
                Case 1
                    c = BinBeamValue(bin_no + 1, 1)
                Case 2
                    c = BinBeamValue(bin_no + 1, 2)
                Case 3
                    c = BinBeamValue(bin_no + 1, 3)
                Case 4
                    c = BinBeamValue(bin_no + 1, 4)
                Case 14
                    c = CInt(BinBeamValue(bin_no + 1, 1) + BinBeamValue(bin_no + 1, 4))
                Case Else
                    c = 0
            End Select
            If c >= val Then
                rtn(bin_no, 0) = c_ref(bin_no, 0)
                rtn(bin_no, 1) = c_ref(bin_no, 1)
                rtn(bin_no, 2) = c_ref(bin_no, 2)
                rtn(bin_no, 3) = c_ref(bin_no, 3)
            Else
                rtn(bin_no, 0) = vel_BAD
                rtn(bin_no, 1) = vel_BAD
                rtn(bin_no, 2) = vel_BAD
                rtn(bin_no, 3) = vel_BAD_deg
            End If
        Next
        Return rtn
    End Function

    Public Overloads Sub WriteErr()
        WriteErr(BAD)
    End Sub
End Class
