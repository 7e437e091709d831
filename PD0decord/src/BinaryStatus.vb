   ''' <summary>
   ''' バイナリロード時の状態フラグ
   ''' </summary>
   ''' <remarks>
   ''' </remarks>
Public Class BinaryStatus
	''' <summary>
	''' 読み込みが完了したかどうか
	''' </summary>
	Public IsLoaded As Boolean = False
	''' <summary>
	''' エンドカードがあるかどうか
	''' </summary>
	Public Is7F7FError As Boolean = True
	''' <summary>
	''' レングスが取得した位置と一致する
	''' </summary>
	Public IsLengthError As Boolean = True
	''' <summary>
	''' 検証中
	''' </summary>
	Public IsChecksumError As Boolean = False
	''' <summary>
	''' 発生した例外
	''' </summary>
	Public Exception As Exception = Nothing

	''' <summary>
	''' 異常が検出されているかどうか
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
       Public Function ContainsError() As Boolean
           ' Any single flag reports an error. Is7F7FError and IsLengthError start True, so a new
           ' instance reports an error until the loader clears them.
           Return _
            Not Me.IsLoaded OrElse _
            Me.Is7F7FError OrElse _
            Me.IsLengthError OrElse _
            Me.IsChecksumError OrElse _
            Not IsNothing(Me.Exception)
       End Function

End Class
