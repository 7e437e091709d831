''' <summary>
''' Keeps the bytes of one ensemble file in memory and adds to them as the file on disk grows. Each
''' ensemble found is recorded in an index list shared with the other files of the same FileList.
''' SyncLoad and AsyncLoad read only the bytes past LoadedLength, and both hand them to SetFromBuf.
''' SetFromBuf appends the bytes to the memory stream, calls CreateIndices to scan for ensembles,
''' and then trims the stream to the end of the last complete ensemble of this file, so a partly
''' written ensemble is read again next time. IsLoading is True while a load runs, and the
''' asynchronous path is counted in the FileList until its callback finishes or every attempt fails.
''' </summary>
Public Class FileRead

    Public Structure LoadStatus
        Public FileName As String
        Public RetryCount As Integer
    End Structure

    '//Living  Present Work Space 読み込み数 (byte)
    Private Const FS_BUF_SZ_DEFAULT As Integer = 4096
    Private Const LOAD_RETRYCNT_MAX_DEFAULT As Integer = 3

    ''' <summary>
    ''' Initial value of _LastReferencedTime, used as a not-set marker.
    ''' </summary>
    Private ReadOnly DATETIME_UNDEF As Date = Date.MinValue

    Private _load_buf As Byte()
    ''' <summary>
    ''' FileStream buffer size used by both load paths.
    ''' </summary>
    Private _load_fs_buf_sz As Integer

    ''' <summary>
    ''' File length seen at the latest asynchronous load; the constructor also sets it.
    ''' </summary>
    Private _aload_flen As Long
    ''' <summary>
    ''' Bytes the pending asynchronous read asks for; the callback passes this to SetFromBuf as the
    ''' requested length.
    ''' </summary>
    Private _aload_bytes As Integer
    Private ReadOnly _FileId As Integer
    Private ReadOnly _FileName_Full As String
    Private ReadOnly _CreationTime As Date
    Private _MemoryStream As IO.MemoryStream
    Private _IsLoading As Boolean
    ''' <summary>
    ''' Bytes of the file already kept, moved to the end of the last complete ensemble found; every
    ''' load reads from this offset.
    ''' </summary>
    Private _LoadedLength As Long
    Private _FileList As FileList
    Private _IndexList As List(Of Index)
    Private _LastReferencedTime As Date

    Public Sub New(ByVal FileName_Full As String, ByVal FileList As FileList, ByVal IndexList As List(Of Index),
                   Optional ByVal Internal_FileStream_BufferSize As Integer = FS_BUF_SZ_DEFAULT)

        Dim finfo As IO.FileInfo

        ' The hash of the full path tags every Index this file adds, and is used to pick out this
        ' file's entries in the shared list.
        _FileId = FileName_Full.GetHashCode
        _FileName_Full = FileName_Full
        finfo = New IO.FileInfo(FileName_Full)
        _CreationTime = finfo.CreationTime

        'async, sync common
        Me._load_buf = Nothing
        Me._aload_flen = finfo.Length

        'async only?
        Me._load_fs_buf_sz = Internal_FileStream_BufferSize

        ' Initial capacity is the file length at construction; later loads append beyond it.
        _MemoryStream = New IO.MemoryStream(CInt(finfo.Length))
        _IsLoading = False
        _LoadedLength = 0
        _FileList = FileList
        _IndexList = IndexList
        _LastReferencedTime = DATETIME_UNDEF

    End Sub

    Public ReadOnly Property FileId() As Integer
        Get
            Return _FileId
        End Get
    End Property

    Public ReadOnly Property FileName_Full() As String
        Get
            Return _FileName_Full
        End Get
    End Property

    Public ReadOnly Property CreationTime() As Date
        Get
            Return _CreationTime
        End Get
    End Property

    Public ReadOnly Property MemoryStream() As IO.MemoryStream
        Get
            Return _MemoryStream
        End Get
    End Property

    Public ReadOnly Property IsLoading() As Boolean
        Get
            Return _IsLoading
        End Get
    End Property


    ''' <summary>
    ''' True only when the file on disk is longer than what is kept, so a file rewritten in place at
    ''' the same or a smaller size counts as unchanged.
    ''' </summary>
    Public ReadOnly Property IsUpdated() As Boolean
        Get
            Dim finfo As New IO.FileInfo(_FileName_Full)
            Return (finfo.Length > _LoadedLength)
        End Get
    End Property

    ''' <summary>
    ''' After this, MemoryStream returns Nothing.
    ''' </summary>
    Public Sub Clear()

        If (Not IsNothing(_MemoryStream)) Then
            _MemoryStream.Close()
            _MemoryStream.Dispose()
            _MemoryStream = Nothing
        End If

    End Sub
    ''' <summary>
    ''' An empty fo overwrites the file this object was loaded from. The whole memory stream is
    ''' copied from position 0 in chunks of 10,000 bytes, and the stream's position is left at its
    ''' end.
    ''' </summary>
    Public Sub Save(Optional fo As String = "")
        Dim newfile As String

        If (fo = "") Then
            newfile = Me.FileName_Full
        Else
            newfile = fo
        End If
        Using f As New IO.FileStream(newfile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
            Dim rest As Long = _MemoryStream.Length
            Dim buf(10000 - 1) As Byte
            _MemoryStream.Seek(0, IO.SeekOrigin.Begin)
            Do While rest >= 1
                Dim readlen As Integer
                readlen = Me.MemoryStream.Read(buf, 0, buf.Length)
                f.Write(buf, 0, readlen)
                rest -= readlen
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Scans from posb to the end of the memory stream for ensembles and adds an Index for each one
    ''' whose checksum holds. Returns the last Index of this file in the shared list, or Nothing
    ''' when the list is empty.
    ''' </summary>
    Private Function CreateIndices(ByVal posb As Long) As Index
        Dim endpos As Long
        Dim rtn As Index

        endpos = _MemoryStream.Length - 1
        _MemoryStream.Seek(posb, IO.SeekOrigin.Begin)
        Dim bFirst As Boolean = True
        Dim state As Integer = 0

        Dim ens As New Ensemble
        Do While (_MemoryStream.Position() <= endpos)
            ' Any byte other than 0x7F resets the run of 0x7F bytes.
            If (Convert.ToByte(_MemoryStream.ReadByte()) <> &H7F) Then
                state = 0
            Else
                state += 1

                ' Two 0x7F bytes in a row mark a candidate start two bytes back.
                If (state = 2) Then
                    state = 0
                    ' Steps back to the first 0x7F, where the ensemble would start.
                    _MemoryStream.Seek(-2, IO.SeekOrigin.Current)
                    Dim posens As Long = _MemoryStream.Position()

                    Try
                        ens.Attach(_MemoryStream, posens, True)
                        If (Not ens.CheckSum.IsCorrect(ens.Header.EnsBytes_WithoutCS)) Then
                            ' A bad checksum or failed attach resumes scanning one byte past the
                            ' candidate, so a stray 0x7F just before a real header costs nothing.
                            _MemoryStream.Position = posens + 1
                            Continue Do
                        End If

                    Catch ex As Exception
                        _MemoryStream.Position = posens + 1
                        Continue Do
                    End Try
                    If (True) Then
                        Dim dtm As Date
                        Dim ensnum As UInt32
                        Dim ensbytelen As Integer
                        Dim ind As Index

                        dtm = ens.VariableLeader.TimeStamp
                        ensnum = ens.VariableLeader.EnsNo
                        ' The length including the checksum is the step to the next ensemble.
                        ensbytelen = ens.Header.EnsBytes_WithCS
                        ind = New Index(Me.FileId, posens, dtm, ensnum, ensbytelen)

                        If (bFirst) Then
                            ' Capacity estimate from the first ensemble found, on top of the entries
                            ' the shared list already holds. Example: 1,000,000 bytes left and
                            ' 1,000-byte ensembles give room for 2,000 more entries.
                            Dim d As Double = (endpos - posb) / ensbytelen
                            _IndexList.Capacity = _IndexList.Count + d * 2
                            bFirst = False
                        End If
                        _IndexList.Add(ind)
                        ' Jumps past the whole ensemble, so 0x7F pairs inside its data are never
                        ' taken as headers.
                        _MemoryStream.Seek(posens + ensbytelen, IO.SeekOrigin.Begin)

                    End If


                End If

            End If

        Loop

        ' The last entry of this file in the shared list, from this call or an earlier load.
        If (_IndexList.Count > 0) Then
            ' If this call found nothing, this is an entry from an earlier load whose end equals
            ' LoadedLength, so SetFromBuf trims the new bytes away.
            rtn = _IndexList.FindLast(Function(x) x.FileId = Me.FileId)
        Else
            rtn = Nothing
        End If
        Return rtn
    End Function

    Public Function SyncLoad(ByVal retrycnt_max As Integer, ByVal retrywaitmsec As Integer) As Integer
        Return SyncLoad(retrycnt_max, retrywaitmsec, "")
    End Function
    ''' <summary>
    ''' Reads the new bytes synchronously and indexes them. Returns -1 when the file has not grown,
    ''' otherwise the number of failed attempts. A result above retrycnt_max means every attempt
    ''' failed and nothing was kept; for example, retrycnt_max 2 with three failures returns 3.
    ''' </summary>
    Public Function SyncLoad(ByVal retrycnt_max As Integer, ByVal retrywaitmsec As Integer, tempdir As String) As Integer
        Dim reqestlen As Integer
        Dim readlen As Integer
        Dim retrycnt As Integer

        'ロード前チェック
        If (Not Me.IsUpdated) Then
            Return -1
        End If
        ' A negative count becomes 0, which allows one attempt, and the wait is at least 1 ms.
        If (retrycnt_max < 0) Then
            retrycnt_max = 0
        End If
        If (retrywaitmsec < 1) Then
            retrywaitmsec = 1
        End If
        _IsLoading = True

        retrycnt = 0
        Do
            Try
                Dim hostnm As String = System.Net.Dns.GetHostName()
                For Each invalidchar In System.IO.Path.GetInvalidFileNameChars()
                    Dim invalidc As String
                    invalidc = invalidchar.ToString()
                    hostnm = hostnm.Replace(invalidc, "#")
                Next

                Dim finfo As New IO.FileInfo(_FileName_Full)
                ' Only the growth since the last load is requested, read from LoadedLength.
                reqestlen = CInt(finfo.Length - _LoadedLength)
                Me._load_buf = New Byte((reqestlen) - 1) {}
                Using infs As New IO.FileStream(_FileName_Full, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, _load_fs_buf_sz, False)

                    infs.Seek(_LoadedLength, IO.SeekOrigin.Begin)
                    readlen = infs.Read(_load_buf, 0, reqestlen)

                End Using

                ' This call is inside the Try, so an exception while appending or indexing also
                ' counts as a failed attempt and the read is retried.
                Me.SetFromBuf(reqestlen, readlen)

            Catch ex As Exception
                retrycnt += 1
                If (retrycnt > retrycnt_max) Then
                    _IsLoading = False
                    Return retrycnt
                End If
                System.Threading.Thread.Sleep(retrywaitmsec)
                Continue Do
            End Try
            Exit Do
        Loop

        _IsLoading = False

        Return retrycnt

    End Function

    ''' <summary>
    ''' Starts an asynchronous read of the new bytes and returns at once; indexing happens in
    ''' AsyncLoadCallback. Returns -1 when the file has not grown, otherwise the number of attempts
    ''' that threw while opening or starting the read. A result above retrycnt_max means no read was
    ''' started. Unlike SyncLoad, this path does not wait between attempts.
    ''' </summary>
    Public Function AsyncLoad(ByVal retrycnt_max As Integer) As Integer

        Dim finfo As IO.FileInfo

        'ロード前チェック
        If (Not Me.IsUpdated) Then
            Return -1
        End If
        _IsLoading = True

        ' Paired with DecrementLoadingCount in the callback, or on the failure path below.
        _FileList.IncrementLoadingCount()

        finfo = New IO.FileInfo(_FileName_Full)

        _aload_flen = finfo.Length
        _aload_bytes = _aload_flen - _LoadedLength

        Me._load_buf = New Byte((_aload_bytes) - 1) {}
        Dim retrycnt As Integer = 0
        Do
            Try
                Dim infs As New IO.FileStream(_FileName_Full, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, _load_fs_buf_sz, True)

                infs.Seek(_LoadedLength, IO.SeekOrigin.Begin)
                ' The stream is passed as the async state, so the callback can end the read and
                ' close the stream.
                infs.BeginRead(_load_buf, 0, _aload_bytes, AddressOf AsyncLoadCallback, infs)

            Catch ex As Exception
                retrycnt += 1
                If (retrycnt > retrycnt_max) Then
                    _FileList.DecrementLoadingCount()
                    _IsLoading = False
                    Return retrycnt
                End If

                Continue Do
            End Try

            Exit Do
        Loop
        Return retrycnt

    End Function

    ''' <summary>
    ''' Runs when BeginRead completes, possibly on another thread; IsLoading becomes False here,
    ''' or in AsyncLoad when every attempt fails.
    ''' </summary>
    Private Sub AsyncLoadCallback(ByVal ar As IAsyncResult)
        Dim infs As IO.FileStream
        Dim readlen As Integer

        infs = CType(ar.AsyncState, IO.FileStream)

        readlen = infs.EndRead(ar)
        infs.Close()
        infs.Dispose()

        ' The files of one FileList share the index list, and their callbacks may run at once.
        SyncLock _IndexList
            Me.SetFromBuf(_aload_bytes, readlen)
        End SyncLock
        _FileList.DecrementLoadingCount()

        _IsLoading = False

    End Sub

    ''' <summary>
    ''' Appends a full read to the memory stream, indexes from LoadedLength, then trims the stream
    ''' to the end of the last complete ensemble and moves LoadedLength there. Example: nothing kept
    ''' yet, 2,500 bytes read, and 1,000-byte ensembles found at 0 and 1,000. The stream is cut to
    ''' 2,000 and LoadedLength becomes 2,000, so the next load starts at the partial third ensemble.
    ''' </summary>
    Private Sub SetFromBuf(ByVal reqestlen As Integer, ByVal readlen As Integer)
        Dim ind As Index


        If (readlen > 0) Then
            If (readlen = reqestlen) Then
                _MemoryStream.Write(_load_buf, 0, readlen)
            Else
                Debugger.Break()
                _MemoryStream.Read(_load_buf, 0, CInt(reqestlen))
            End If
        End If
        ' Scanning starts at the old LoadedLength, which is the start of the new bytes.
        ind = Me.CreateIndices(_LoadedLength)
        If (Not IsNothing(ind)) Then
            Dim lentotal As Long

            lentotal = ind.FilePos + ind.EnsLen
            If (_MemoryStream.Length <> lentotal) Then
                _MemoryStream.SetLength(lentotal)
            End If

            _LoadedLength = _MemoryStream.Length()

        Else
            Debugger.Break()
            ' No ensemble of this file yet: the bytes are dropped and read again next time.
            _MemoryStream.SetLength(_LoadedLength)
        End If
    End Sub

End Class
