' Reports file creations and changes from a supplied FileSystemWatcher to the console, once the
' file can be opened exclusively. StartWatching routes both events to DoWork, enables raising,
' then blocks until a console read returns; StopWatching disables raising and disposes the
' watcher.
Imports System.IO

Public Class ClassFileWatcher
    Public Shared Sub StartWatching(ByVal watcher As FileSystemWatcher)
        AddHandler watcher.Created, AddressOf DoWork
        AddHandler watcher.Changed, AddressOf DoWork
        watcher.EnableRaisingEvents = True
        Console.Read()
    End Sub

    Public Shared Sub StopWatching(ByVal watcher As FileSystemWatcher)
        If Not IsNothing(watcher) Then
            watcher.EnableRaisingEvents = False
            watcher.Dispose()
        End If
    End Sub

    Public Shared Sub DoWork(ByVal source As Object, ByVal e As FileSystemEventArgs)
        Dim fileStream As Stream = Nothing
        ' Up to ten exclusive opens are tried, sleeping 100 ms after each failure, so a file still
        ' held open elsewhere gets about one second before being skipped.
        For i = 0 To 10 - 1
            Try
                fileStream = File.Open(e.FullPath, FileMode.Open, FileAccess.Read, FileShare.None)

                If Not fileStream Is Nothing Then
                    Exit For
                End If
            Catch ex As Exception
                System.Threading.Thread.Sleep(100)
            End Try

        Next


        ' If every attempt failed, nothing is printed for this event.
        If Not fileStream Is Nothing Then
            Select Case e.ChangeType
                Case WatcherChangeTypes.Created
                    Console.WriteLine($"WatcherChangeTypes.Created: {e.FullPath}")
                Case WatcherChangeTypes.Changed
                    Console.WriteLine($"WatcherChangeTypes.Changed: {e.FullPath}")
                Case WatcherChangeTypes.Deleted
                    Console.WriteLine($"WatcherChangeTypes.Deleted: {e.FullPath}")
                Case WatcherChangeTypes.Renamed Or WatcherChangeTypes.Renamed
                    Dim renamedE = CType(e, RenamedEventArgs)
                    Console.WriteLine($"WatcherChangeTypes.Renamed: {renamedE.OldFullPath} => {renamedE.FullPath}")
            End Select
            ' Closing releases the exclusive hold so other processes can open the file again.
            fileStream.Close()
        End If


    End Sub

End Class
