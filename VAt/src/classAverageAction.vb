''' <summary>
''' 加重移動平均用の平均値計算クラス。
''' New で中心値とその重みを与え、Add で周囲の値を重み 1 で加える。
''' 9999（無効値）は合計にも個数にも入れず、有効値が一つもなければ GetAverage は 9999 を返す。
''' </summary>
Public Class classAverageAction

    Private _sum As Double = 0
    Private _weight As Integer = 0

    Public Sub New(ByVal value As Single, ByVal weight As Integer)
        AddValue(value, weight)
    End Sub

    Public Sub Add(ByVal value As Single)
        AddValue(value, 1)
    End Sub

    Public Function GetAverage() As Double
        If _weight = 0 Then Return BAD_DATA_9999
        Return _sum / _weight
    End Function

    Private Sub AddValue(ByVal value As Single, ByVal weight As Integer)
        If value = BAD_DATA_9999 Then Exit Sub
        ' The value is widened to Double before weighting. For example, New(2, 2) then Add(5)
        ' gives a sum of 9 over weight 3, so GetAverage returns 3.
        _sum += CDbl(value) * weight
        _weight += weight
    End Sub

End Class
