''' <summary>
''' There is no parameterless constructor, so every instance must get a file name and colour when
''' created.
''' </summary>
Public Class TrackLineInfoClass

  ''' <summary>
  ''' 軌跡座標ファイル名
  ''' </summary>
  ''' <remarks></remarks>
  Public FileName As String = String.Empty

  ''' <summary>
  ''' 軌跡描画色
  ''' </summary>
  ''' <remarks></remarks>
  Public UseColor As Color = Nothing

  ''' <summary>
  ''' コンストラクタ：ファイル名と軌跡描画色を生成します
  ''' </summary>
  ''' <param name="baseFileName"></param>
  ''' <param name="baseColor"></param>
  ''' <remarks></remarks>
  Public Sub New(ByVal baseFileName As String, ByVal baseColor As Color)
    FileName = baseFileName
    ' The Nothing initialiser on UseColor runs first and is then replaced by the given colour.
    UseColor = baseColor
  End Sub

End Class
