' Keeps a set of FileRead objects keyed by FileId and loads those whose IsUpdated flag is set.
' Each FileRead is built with this list and the shared Index list, so all files write into one
' index. A lock-guarded loading counter tracks how many files remain, and the BeginLoad and
' EndLoad events report progress. Add files first, then call LoadAll_Sync or LoadAll_Async. Clear
' empties the set before a new batch.
Option Explicit On
Imports System.IO

Public Class FileList
    ''' <summary>
    ''' Lock object for every read and write of _LoadingCount, so the counter can be changed from
    ''' other threads.
    ''' </summary>
    Private _sync As New Object
    Public Event BeginLoad(ByVal fname As String)
    ''' <summary>
    ''' remaincnt is the value of LoadingCount after the file's load has finished and the counter
    ''' has been decremented.
    ''' </summary>
    Public Event EndLoad(ByVal fname As String, ByVal remaincnt As Integer)
    ''' <summary>
    ''' Sorted by FileId, so loops and Top visit files in ascending id order. A second file with an
    ''' existing id makes SortedList.Add throw.
    ''' </summary>
    Private _flist As New SortedList(Of Integer, FileRead)
    Private _fdir As String = String.Empty
    ''' <summary>
    ''' The same list instance is handed to every FileRead that this object creates.
    ''' </summary>
    Private _ilist As List(Of Index)
    Private _LoadingCount As Integer

    Public _LastFileCount As Integer

    Public Sub New(ByVal ilist As List(Of Index))

        _ilist = ilist
        _LoadingCount = 0
        _LastFileCount = 0
    End Sub

    ''' <summary>
    ''' Clears each FileRead before dropping it and resets the directory. The loading counter and
    ''' _LastFileCount keep their values.
    ''' </summary>
    Public Sub Clear()
        For Each v In _flist
            v.Value.Clear()
        Next
        _flist.Clear()
        _fdir = String.Empty
    End Sub

    Public Sub Add(ByVal FileNames_Full As String())
        ' An empty array changes nothing, not even the stored directory.
        If FileNames_Full.Count >= 1 Then
            ' The directory is taken from the first name only and replaces any directory set by
            ' earlier calls.
            _fdir = Path.GetDirectoryName(FileNames_Full(0))
            For Each fname In FileNames_Full
                Add(fname)
            Next
        End If
    End Sub

    Public Sub Add(ByVal FileDir As String, ByVal FileNames As String())
        If FileNames.Count >= 1 Then
            _fdir = FileDir
            For Each fname In FileNames
                ' Names are joined to FileDir, so they should be relative or bare file names.
                Dim fullname As String = Path.Combine(_fdir, fname)
                Add(fullname)
            Next
        End If
    End Sub

    Public Sub Add(ByVal FileName_Full As String)
        ' 4096 is passed as a construction argument of FileRead. The key comes from the new
        ' object's FileId.
        Dim f As New FileRead(FileName_Full, Me, _ilist, 4096)

        _flist.Add(f.FileId, f)
    End Sub


    Public Function Count() As Integer
        Return _flist.Count
    End Function

    ''' <summary>
    ''' Counts the files that the load methods will actually read.
    ''' </summary>
    Private Function GetUpdatedFileCounts() As Integer
        Dim ret As Integer = 0
        For Each v In _flist
            If v.Value.IsUpdated Then
                ret = ret + 1
            End If
        Next
        Return ret
    End Function

    Public Function LoadAll_Sync(ByVal retrycnt As Integer, ByVal retrywaitmsec As Integer) As List(Of FileRead.LoadStatus)
        Return LoadAll_Sync(retrycnt, retrywaitmsec, "")
    End Function
    ''' <summary>
    ''' tempdir is passed straight to each FileRead.SyncLoad. The two-argument overload passes an
    ''' empty string.
    ''' </summary>
    Public Function LoadAll_Sync(ByVal retrycnt As Integer, ByVal retrywaitmsec As Integer, ByVal tempdir As String) As List(Of FileRead.LoadStatus)
        Dim retlist As New List(Of FileRead.LoadStatus)
        ' The retry count is clamped to at least 0 and the wait to at least 1 ms before being
        ' passed on.
        If retrycnt < 0 Then retrycnt = 0
        If retrywaitmsec < 1 Then retrywaitmsec = 1

        ' The counter is preset to the number of files to load, so EndLoad counts down. With 3
        ' updated files, EndLoad reports 2, 1 and then 0.
        SetLoadingCount(GetUpdatedFileCounts())
        For Each v In _flist
            If v.Value.IsUpdated Then
                Dim fname As String = v.Value.FileName_Full

                RaiseEvent BeginLoad(fname)
                Dim lstat As New FileRead.LoadStatus
                lstat.FileName = fname
                ' Loads block one after another in FileId order. The retry count that SyncLoad
                ' returns is kept for the caller.
                lstat.RetryCount = v.Value.SyncLoad(retrycnt, retrywaitmsec, tempdir)
                retlist.Add(lstat)

                DecrementLoadingCount()
                RaiseEvent EndLoad(fname, LoadingCount)

            End If
        Next
        Return retlist
    End Function

    ''' <summary>
    ''' Calls AsyncLoad on each updated file and returns at once with one status per file started.
    ''' Only BeginLoad is raised here, and the counter is not preset.
    ''' </summary>
    Public Function LoadAll_Async(ByVal retrycnt As Integer) As List(Of FileRead.LoadStatus)
        Dim retlist As New List(Of FileRead.LoadStatus)

        For Each v In _flist
            If v.Value.IsUpdated Then
                Dim fname As String = v.Value.FileName_Full
                RaiseEvent BeginLoad(fname)
                Dim lstat As New FileRead.LoadStatus
                lstat.FileName = v.Value.FileName_Full
                lstat.RetryCount = v.Value.AsyncLoad(retrycnt)
                retlist.Add(lstat)
            End If
        Next
        Return retlist
    End Function

    Public ReadOnly Property DirName() As String
        Get
            Return _fdir
        End Get
    End Property

    ''' <summary>
    ''' Default property, so list(id) gives the full path. An unknown id returns an empty string
    ''' rather than throwing.
    ''' </summary>
    Default Public ReadOnly Property FileName_Full(ByVal FileId As Integer) As String
        Get
            If _flist.ContainsKey(FileId) Then
                Return _flist.Item(FileId).FileName_Full
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property CreationTime(ByVal FileId As Integer) As DateTime
        Get
            If _flist.ContainsKey(FileId) Then
                Return _flist.Item(FileId).CreationTime
            Else
                ' For a DateTime, Nothing becomes DateTime.MinValue, which is what an unknown id
                ' returns.
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property MemoryStream(ByVal FileId As Integer) As MemoryStream
        Get
            If _flist.ContainsKey(FileId) Then
                Return _flist.Item(FileId).MemoryStream
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Sub SetLoadingCount(ByVal cnt As Integer)
        SyncLock _sync
            _LoadingCount = cnt
        End SyncLock
    End Sub

    Private Sub ResetLoadingCount()
        SyncLock _sync
            _LoadingCount = 0
        End SyncLock
    End Sub

    ''' <summary>
    ''' Friend so code elsewhere in the assembly can adjust the counter. Each FileRead receives this
    ''' list in its constructor.
    ''' </summary>
    Friend Sub IncrementLoadingCount()
        SyncLock _sync
            _LoadingCount += 1
        End SyncLock
    End Sub

    Friend Sub DecrementLoadingCount()
        SyncLock _sync
            _LoadingCount -= 1
        End SyncLock
    End Sub

    Public ReadOnly Property LoadingCount() As Integer
        Get
            SyncLock _sync
                Return _LoadingCount
            End SyncLock
        End Get
    End Property


    ''' <summary>
    ''' Returns the file with the smallest FileId. ElementAt throws when the list is empty.
    ''' </summary>
    Public ReadOnly Property Top() As FileRead
        Get
            Return _flist.ElementAt(0).Value
        End Get
    End Property


End Class
