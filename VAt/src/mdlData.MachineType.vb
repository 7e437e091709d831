Partial Module mdlData
    ''' <summary>
    ''' Prcs1 が Pblc.ADCPType と比べる測器の種類。ADCPType には Pblc.MachineType（0～3）が入るので、
    ''' その後の番号を振ってある。
    ''' </summary>
    Public Enum MachineTypeEnum As Integer
        DatFile = 4
        IP
        NB
    End Enum
End Module
