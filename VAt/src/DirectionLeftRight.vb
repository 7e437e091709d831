''' <summary>
''' 岸の左右。configDischargeAction.DisplayQuayDistance の ptn（1:左岸、2:右岸）に渡す。
''' </summary>
Public Enum DirectionLeftRight As Integer
    Left = 1
    Right = 2
End Enum
