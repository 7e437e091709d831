''' <summary>
''' Locates one ensemble within a file by file id, byte position, time, number and length. Each new
''' record starts with IsUpdated set.
''' </summary>
Public Class Index
    Public FileId As Integer
    Public FilePos As Long
    Public EnsTime As DateTime
    Public EnsNo As UInteger
    Public EnsLen As Integer
    Public IsUpdated As Boolean
    Sub New(ByVal fileid As Integer, _
            ByVal filepos As Long, _
            ByVal enstime As DateTime, _
            ByVal ensno As UInteger, _
            ByVal enslen As Integer _
        )
        Me.FileId = fileid
        Me.FilePos = filepos
        Me.EnsTime = enstime
        Me.EnsNo = ensno
        Me.EnsLen = enslen
        Me.IsUpdated = True
    End Sub

    Public Sub clear()
    End Sub

End Class
