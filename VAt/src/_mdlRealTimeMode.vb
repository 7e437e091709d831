Option Strict Off
Option Explicit On

''' <summary>
''' リアルタイムモード：記録中のファイルを決まった間隔で読み直し、増えたアンサンブルまで表示する。
''' _MainForm のタイマーの処理が一覧の最後のファイルを選んでから startRealTimeMode を呼ぶ。
''' 流量モード（RTM_Discharge）は通常の読み込みをやり直し、測深モード（RTM_bathyMode）は
''' 水深と航跡だけの *_RealTimeMode の処理で読み、流向点図に書き足す。
''' </summary>
Public Module _mdlRealTimeMode

    ''' <summary>
    ''' リアルタイムの読み込み・描画の間は False にして、流向点設定画面を開かせない。
    ''' </summary>
    Public FragconfigVec As Boolean = True
    ''' <summary>
    ''' リアルタイムの読み込み・描画の間は False にして、流向点図のマウスホイールのズームを止める。
    ''' </summary>
    Public FragMouseWheel As Boolean = True
    ''' <summary>
    ''' 最後に読み込んだファイル（Pblc.LoadFilePath）のアンサンブル数。ReadBynaryFirst と startRealTimeMode が入れる。
    ''' </summary>
    Public RealTimeLastEnsamble As Integer = 0

    ''' <summary>
    ''' Set before the try block and cleared only in Finally. An exception, or any early Exit Sub
    ''' inside Try, still releases the guard and the two flags.
    ''' </summary>
    Private _isRealTimeWorking As Boolean = False

    ''' <summary>
    ''' 選ばれているファイル（TextBox_FolderPath と TextBox_SelectFileName）を読み直す。
    ''' 前回と同じファイルでアンサンブルが増えていなければ何もしない。
    ''' </summary>
    Public Sub startRealTimeMode()
        ' タイマーの次の呼び出しが、読み込み中の DoEvents から入ってきたときは読まない
        If _isRealTimeWorking Then Exit Sub
        _isRealTimeWorking = True
        FragconfigVec = False
        FragMouseWheel = False
        Try
            Dim filePath As String = IO.Path.Combine(_MainForm.TextBox_FolderPath.Text, _MainForm.TextBox_SelectFileName.Text)
            If Not IO.File.Exists(filePath) Then Exit Sub

            Dim indexList As New List(Of PD0decord.Index)
            Dim fileReader As New PD0decord.FileRead(filePath, Nothing, indexList, 4096)
            If Not fileReader.IsUpdated Then Exit Sub
            fileReader.SyncLoad(5, 5)
            If indexList.Count = 0 Then Exit Sub
            ' The read is skipped only when both the path and the count are unchanged. A different
            ' file with the same count is still read.
            If filePath = LoadFilePath AndAlso indexList.Count = RealTimeLastEnsamble Then Exit Sub

            If RTM_bathyMode Then
                ReadBathyData(filePath, fileReader, indexList)
            Else
                '   流量モードは流速も要るので、通常の読み込みをそのまま行う（SetmainForm が更新アンサンブル数だけ選ぶ）
                MainFormAction.LoadSelectFile()
            End If
        Catch ex As Exception
            ' The error is logged and not rethrown. Finally still re-enables the settings form and
            ' the wheel zoom.
            myFnc.WriteLog(ex)
        Finally
            FragconfigVec = True
            FragMouseWheel = True
            _isRealTimeWorking = False
        End Try
    End Sub

    ''' <summary>
    ''' 測深モード：水深と航跡だけを読み、流向点図（とその上の船位置）を描き直す。
    ''' </summary>
    Private Sub ReadBathyData(filePath As String, fileReader As PD0decord.FileRead, indexList As List(Of PD0decord.Index))
        ' One Ensemble per index entry. Each is attached to the reader's in-memory copy at that
        ' entry's file position.
        Dim files(indexList.Count - 1) As PD0decord.Ensemble
        For k As Integer = 0 To indexList.Count - 1
            files(k) = New PD0decord.Ensemble()
            files(k).Attach(fileReader.MemoryStream, indexList(k).FilePos, True)
        Next

        LoadFilePath = filePath
        EnsIndexList = indexList
        TotalEnsNum = indexList.Count
        TotalEnsNumNoAve = indexList.Count
        ' Stored so the next call exits early until the file gains ensembles.
        RealTimeLastEnsamble = indexList.Count
        AverageData = Nothing
        ' Megabytes come from dividing bytes by 1024 twice, and CType rounds to the nearest whole
        ' number. A 3.6 MB file counts as 4.
        Dim fsize As Integer = CType(New IO.FileInfo(filePath).Length / 1024 / 1024, Integer)
        IsOverFileSize = (InitialSettingsFormInfo.FileLimitSize < fsize)

        ClassDRead.ReadRawDataRealTimeMode(files)
        Prcs1.Processing1_RealTimeMode(False)
        Prcs2.Processing2_RealTimeMode()

        ' The range must be set before drawing and before the track-point form is updated, because
        ' both read DrawStartEns and DrawEndEns.
        SetRealTimeEnsembleRange()
        classDrawTrackVector.DrawTrackVector_RealTimeMode(True)

        If _trackPointForm IsNot Nothing Then
            _trackPointForm.SelectStartValue = DrawStartEns
            _trackPointForm.SelectEndValue = DrawEndEns
            If _trackPointForm.Visible Then _trackPointForm.RedrawForm()
        End If
    End Sub

    ''' <summary>
    ''' 表示範囲を最後の Text_KoshinEns 個のアンサンブルにする（0 または総数以上なら全体）。SetmainForm と同じ決め方で、範囲の日時と経過時間も書き直す。
    ''' </summary>
    Private Sub SetRealTimeEnsembleRange()
        Dim kosinEns As Integer = 0
        ' If the box is empty or not a number, TryParse leaves 0, which selects the whole file.
        Integer.TryParse(_MainForm.Text_KoshinEns.Text, kosinEns)
        Dim startEns As Integer = 1
        ' With 500 ensembles and 100 in the box, startEns is 401, so ensembles 401 to 500 are
        ' shown. A value of 500 or more shows from 1.
        If 0 < kosinEns AndAlso kosinEns < TotalEnsNum Then startEns = TotalEnsNum - kosinEns + 1

        With _MainForm
            ' A scroll bar can only reach Maximum − LargeChange + 1, so adding LargeChange − 1
            ' lets Value reach TotalEnsNum. Maximum is also raised before Value is set, so the new
            ' values do not exceed the old limit.
            .HScrollBar_Ensemble_Start.Maximum = TotalEnsNum + .HScrollBar_Ensemble_Start.LargeChange - 1
            .HScrollBar_Ensemble_End.Maximum = TotalEnsNum + .HScrollBar_Ensemble_End.LargeChange - 1
            .HScrollBar_Ensemble_Start.Value = startEns
            .HScrollBar_Ensemble_End.Value = TotalEnsNum
            .TextBox_Ensemble_Start.Text = startEns.ToString()
            .TextBox_Ensemble_End.Text = TotalEnsNum.ToString()
            ' Offsets the first recorded ensemble number by the selection start. A first number of
            ' 1000 with startEns 401 shows 1400.
            .Label_RealEnsemble_Start.Text = (RawData.ID0080_EnsNum.First + startEns - 1).ToString()
            .Label_RealEnsemble_End.Text = RawData.ID0080_EnsNum.Last.ToString()
            .Label_SelectEnsemble.Text = TotalEnsNum.ToString()
            .EnsSelectStart()
            .EnsSelectEnd()
            .DisplaySelectionTime()
        End With
        DrawStartEns = startEns
        DrawEndEns = TotalEnsNum
    End Sub

End Module
