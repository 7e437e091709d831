''' <summary>
''' Pblc.TextModeStyle の値。テキストファイルを開いていないときは IsNone（0）。
''' </summary>
Public Enum TextModeEnum As Integer
    IsNone = 0
End Enum
