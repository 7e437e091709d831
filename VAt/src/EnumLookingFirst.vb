''' <summary>
''' processingDataClass.LookingFirst の値：水深の取り方。
''' 1 は水面から下向きに測る水深、2 は底から上向きに測る高さ（Prcs1 がセンサーの向きと基準面から決める）。
''' </summary>
Public Enum EnumLookingFirst As Integer
    vbLookingDepth = 1
    vbLookingCategory = 2
End Enum
