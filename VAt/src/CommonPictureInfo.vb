''' <summary>
''' Holds picture padding; the constructor creates it with all four sides zero, so it starts
''' non-Nothing.
''' </summary>
Public Class CommonPictureInfo

  Public Padding As LRTBClass

  Public Sub New()
    Me.Padding = New LRTBClass
  End Sub

  Public Class LRTBClass

    Public Left As Integer = 0
    Public Right As Integer = 0
    Public Top As Integer = 0
    Public Bottom As Integer = 0

  End Class

End Class
