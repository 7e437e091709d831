''' <summary>
''' Per-layer arrays stay Nothing until they are allocated. The BT arrays are separate from the
''' water-velocity arrays.
''' </summary>
Public Class FLOWVECTOR_LAYER
    Inherits FLOWVECTORLAYER
    Public Velocity() As Double '平均流速[cm/s]
    Public StdDevVel() As Double '流速の標準偏差[cm/s]
    Public smpNum() As Integer '流速のサンプリング数[個]
    'BT用
    Public BTVelocity() As Double '平均流速[cm/s]
    Public BTStdDevVel() As Double '流速の標準偏差[cm/s]
    Public BTsmpNum() As Integer '流速のサンプリング数[個]
End Class
''' <summary>
''' Holds a single value per field, in cm/s.
''' </summary>
Public Class FLOWVECTOR_AvgLayer
    Inherits FLOWVECTORLAYER
    Public Velocity As Double '平均流速[cm/s]
    Public StdDevVel As Double '平均流速の標準偏差[cm/s]
    Public VelocityX As Double '流速X成分[cm/s]
    Public VelocityY As Double '流速Y成分[cm/s]
    Public VelocityZ As Double '流速Z成分[cm/s]
End Class
