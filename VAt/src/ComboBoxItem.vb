''' <summary>
''' Pairs a display string with a value of any type, set together by the constructor and kept in
''' private backing fields behind read-write properties.
''' </summary>
Public Class ComboBoxItem

    Public Property DisplayValue() As String
        Set(ByVal value As String)
            _DisplayValue = value
        End Set
        Get
            Return _DisplayValue
        End Get
    End Property
    Private _DisplayValue As String

    ''' <summary>
    ''' With no ToString override, a list control shows DisplayValue only when told to use that
    ''' property by name.
    ''' </summary>
    Public Property Value() As Object

        Set(ByVal value As Object)
            _Value = value
        End Set
        Get
            Return _Value
        End Get
    End Property
    Private _Value As Object

    Public Sub New(ByVal displayVal As String, ByVal val As Object)

        Me.DisplayValue = displayVal
        Me.Value = val
    End Sub

End Class
