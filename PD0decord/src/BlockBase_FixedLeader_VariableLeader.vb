Public MustInherit Class BlockBase_FixedLeader_VariableLeader
    Inherits BlockBase
    Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub

    ''' <summary>
    ''' Hundredths is printed with two digits: 1 min, 5 s and 7 hundredths give "01:05.07".
    ''' </summary>
    Structure Struct_TPTime  'Struct型は構造体
        Dim Minutes As Byte        'TPMin
        Dim Seconds As Byte
        Dim Hundredths As Byte 'TPHund 
        Public Overrides Function ToString() As String
            Return String.Format("{0:00}:{1:00}.{2:00}", Minutes, Seconds, Hundredths)
        End Function
    End Structure
End Class
