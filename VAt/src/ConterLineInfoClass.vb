''' <summary>
''' LineNumbers, LineColors and LineWidths each declare (6), giving seven slots, 0 to 6. LineColors
''' entries start as Nothing and widths start at 0.
''' </summary>
Public Class ConterLineInfoClass
  ''' <summary>
  ''' ラインタイトル
  ''' </summary>
  ''' <remarks></remarks>
  Public Name As String = String.Empty

  ''' <summary>
  ''' ヒットしたライン数
  ''' </summary>
  ''' <remarks></remarks>
  Public LineCount As Integer = 1

  ''' <summary>
  ''' ライン番号：配列数 = ConterDrawMaxLineCount
  ''' </summary>
  ''' <remarks></remarks>
  Public LineNumbers(6) As Integer

  ''' <summary>
  ''' ライン色：配列数 = ConterDrawMaxLineCount
  ''' </summary>
  ''' <remarks></remarks>
  Public LineColors(6) As ColorInfo

  ''' <summary>
  ''' ライン幅：配列数 = ConterDrawMaxLineCount
  ''' </summary>
  ''' <remarks></remarks>
  Public LineWidths(6) As Double
End Class
