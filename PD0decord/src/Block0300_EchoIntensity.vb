''' <summary>
''' Echo Intensity (0300)
''' </summary>
Public Class Block0300_EchoIntensity
    Inherits BlockBase_CorrelationM_EchoI_PercentG

    Public ReadOnly BAD As Byte = 0

    Public Sub New(ms As IO.MemoryStream, ens_offset As Int64, block_offset As Int64, wn As Integer)
        MyBase.New(ms, ens_offset, block_offset, wn)
    End Sub

    ''' <summary>
    ''' Delegates to the inherited WriteErr(Byte) with BAD, which is 0. Overloads leaves the base
    ''' overload visible.
    ''' </summary>
    Public Overloads Sub WriteErr()
        WriteErr(BAD)
    End Sub
End Class
