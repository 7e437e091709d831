''' <summary>
''' Profile status (0500): one byte per beam per cell, laid out like 0200-0400.
''' </summary>
Public Class Block0500_Status
    Inherits BlockBase_CorrelationM_EchoI_PercentG

    Public Sub New(ms As IO.MemoryStream, ens_offset As Int64, block_offset As Int64, wn As Integer)
        MyBase.New(ms, ens_offset, block_offset, wn)
    End Sub

End Class
