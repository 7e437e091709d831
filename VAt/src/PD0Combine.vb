' Lets the user gather files into an ordered list and join them byte for byte into one new file.
' On load the list is filled from the rows checked in the main form's file list, and more files
' can be dropped onto the form. The up, down and delete buttons reorder or trim the list. The
' execute handler validates the list and the target name, then picks the output folder from
' Pblc.BinFPath or from the first row's folder. It calls CombineFile and then pushes the result
' back into the main form. The grid's four columns are addressed both through FileListColumnType
' and by raw indexes 0 to 3, which match the enum values, so the two must stay in step.
Option Explicit On

''' <summary>
''' ファイル連結
''' </summary>
''' <remarks>
''' ファイル連結機能
''' </remarks>
Public Class PD0Combine

    ''' <summary>
    ''' ロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub PD0Combine_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The selection grid and the default output name are built here, when the form loads, from
        ' the main form's checked rows.
        DisplaySelectFileList()
    End Sub

    ''' <summary>
    ''' 連結実行ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_CombineExec_Click(sender As Object, e As EventArgs) Handles Button_CombineExec.Click
        Dim dgvSelect = Me.DataGridView_SelectFile
        Dim outFPath = String.Empty
        Dim outFName = String.Empty
        Dim outputPath = String.Empty

        ' At least two rows are needed; zero rows and one row each get their own message.
        If dgvSelect.RowCount = 0 Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_NOTEXISTS_COMBINEFILE)
            Exit Sub
        End If
        If dgvSelect.RowCount = 1 Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_LOWER_COMBINEFILE)
            Exit Sub
        End If
        ' Label1's text is put into the message as the name of the field that is empty.
        If String.IsNullOrWhiteSpace(Me.TextBox_CombineName.Text) Then
            MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_UNINPUT_CONTROL, Me.Label1.Text))
            Exit Sub
        End If
        ' With no working folder set, the output goes into the first row's folder; e.g. first row
        ' folder X and name a_comb.pd0 give X\a_comb.pd0.
        If String.IsNullOrWhiteSpace(Pblc.BinFPath) Then
            outFPath = dgvSelect(FileListColumnType.FolderPath, 0).Value.ToString

            outputPath = System.IO.Path.Combine(outFPath, Me.TextBox_CombineName.Text)

            If System.IO.File.Exists(outputPath) Then
                ' 同名のファイルが存在した場合
                MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_EXISTS_COMBINE,
                                              Environment.NewLine, Me.TextBox_CombineName.Text))
                Exit Sub
            End If
        Else
            ' Otherwise the output goes into the working folder, whatever folders the listed files
            ' came from.
            outFPath = Pblc.BinFPath
            outFName = Me.TextBox_CombineName.Text
            outputPath = System.IO.Path.Combine(outFPath, outFName)
            If System.IO.File.Exists(outputPath) Then
                ' 同名のファイルが存在した場合
                MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_EXISTS_COMBINE,
                                              Environment.NewLine, Me.TextBox_CombineName.Text))
                Exit Sub
            End If
        End If

        ' Any exception from opening, reading or writing lands in the Catch. The cleanup's own
        ' failure is swallowed so the original message is still shown, and the form stays open for
        ' another try.
        Try
            CombineFile(outputPath)
        Catch ex As Exception
            ' 途中まで書き込まれた出力ファイルを削除
            Try
                If System.IO.File.Exists(outputPath) Then System.IO.File.Delete(outputPath)
            Catch
            End Try
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_INFO_COMPLETECOMBINE,
                                      Me.TextBox_CombineName.Text, Environment.NewLine))

        ' When the working folder was empty, it is now set to the output's folder and the main
        ' list is reloaded from it. Otherwise only the new file is appended to the main list, and
        ' only if it passes the main form's extension filter.
        If String.IsNullOrWhiteSpace(Pblc.BinFPath) Then
            _MainForm.TextBox_FolderPath.Text = outFPath
            _MainForm.Label_FolderName.Text = System.IO.Path.GetDirectoryName(outFPath)
            Pblc.BinFPath = outFPath
            _MainForm.DisplaySelectFolerFiles()
        Else
            AddFileListFromMain(outputPath)
            ' The count is refreshed even when AddFileListFromMain rejected the file, in which
            ' case the count is unchanged.
            _MainForm.TextBox_FileCount.Text = _MainForm.DataGridView_FileList.RowCount.ToString()
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' キャンセルボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_Cansel_Click(sender As Object, e As EventArgs) Handles Button_Cansel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 上へ移動ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_MoveUp_Click(sender As Object, e As EventArgs) Handles Button_MoveUp.Click
        Dim dgv = Me.DataGridView_SelectFile

        ' Only the first selected row moves, and nothing happens for the top row because there is
        ' no row above it.
        If dgv.RowCount <= 0 Then Exit Sub
        If dgv.SelectedRows.Count <= 0 Then Exit Sub
        If dgv.SelectedRows(0).Index = 0 Then Exit Sub

        Dim bfIdx As Integer
        Dim afIdx As Integer

        bfIdx = dgv.SelectedRows(0).Index
        afIdx = bfIdx - 1
        ' データ付け替え
        MoveFileValue(bfIdx, afIdx)

    End Sub

    ''' <summary>
    ''' 下へ移動ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_MoveDown_Click(sender As Object, e As EventArgs) Handles Button_MoveDown.Click
        Dim dgv = Me.DataGridView_SelectFile

        If dgv.RowCount <= 0 Then Exit Sub
        If dgv.SelectedRows.Count <= 0 Then Exit Sub
        ' The bottom row cannot move down, since there is no row below it to swap with.
        If dgv.SelectedRows(0).Index = dgv.RowCount - 1 Then Exit Sub

        Dim bfIdx As Integer
        Dim afIdx As Integer

        bfIdx = dgv.SelectedRows(0).Index
        afIdx = bfIdx + 1
        ' データ付け替え
        MoveFileValue(bfIdx, afIdx)

    End Sub

    ''' <summary>
    ''' 削除ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_SelectDelete_Click(sender As Object, e As EventArgs) Handles Button_SelectDelete.Click
        Dim dgv = Me.DataGridView_SelectFile
        Dim fPath = String.Empty

        ' Only the first selected row is removed, even when several rows are selected.
        If dgv.RowCount <= 0 Then Exit Sub
        If dgv.SelectedRows.Count <= 0 Then Exit Sub
        Dim selIndex = dgv.SelectedRows(0).Index

        Me.DataGridView_SelectFile.Rows.RemoveAt(selIndex)
        ' 先頭の要素を削除した場合、ファイル名テキストを更新
        If selIndex = 0 Then
            ' The default output name follows the first row, so it is rebuilt, overwriting any
            ' typed name, or cleared when the list is now empty; e.g. a new first row b.sta gives
            ' b_comb.sta.
            If dgv.RowCount = 0 Then
                Me.TextBox_CombineName.Text = String.Empty
            Else
                fPath = System.IO.Path.Combine(Pblc.BinFPath, dgv(FileListColumnType.FileName, 0).Value.ToString)
                Me.TextBox_CombineName.Text =
                    String.Format("{0}_comb{1}",
                    IO.Path.GetFileNameWithoutExtension(fPath),
                    IO.Path.GetExtension(fPath))
            End If
        End If
    End Sub

    ''' <summary>
    ''' DragEnter(一覧)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub PD0Combine_DragEnter(sender As Object, e As DragEventArgs) Handles MyBase.DragEnter
        ' Only file-drop data is accepted; DragOver repeats the same test so the effect stays
        ' right while the cursor moves over the form.
        If e.Data.GetDataPresent(DataFormats.FileDrop) = False Then
            ' キャンセル
            e.Effect = DragDropEffects.None
        Else
            ' ドロップ フォーマットと互換性あり
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' DragOver
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub PD0Combine_DragOver(sender As Object, e As DragEventArgs) Handles MyBase.DragOver
        If e.Data.GetDataPresent(DataFormats.FileDrop) = False Then
            ' キャンセル
            e.Effect = DragDropEffects.None
        Else
            ' ドロップ フォーマットと互換性あり
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' DragDrop(一覧)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub PD0Combine_DragDrop(sender As Object, e As DragEventArgs) Handles MyBase.DragDrop
        ' ドラッグアンドドロップされたすべてのファイル名を取得する（フォルダも入る）
        Dim SelectFilePathList = CType(e.Data.GetData(
                                  DataFormats.FileDrop,
                                  False), String())
        Dim fName As String = String.Empty
        Dim DirectoryPathList As List(Of String) = New List(Of String)()


        ' フォルダを識別する
        For Each fName In SelectFilePathList
            ' Any path that is not an existing file, a folder included, is collected here, and a
            ' single one rejects the whole drop.
            If System.IO.File.Exists(fName) = False Then
                DirectoryPathList.Add(fName)
            End If
        Next
        If 0 < DirectoryPathList.Count Then
            ' フォルダが存在している場合
            ' メッセージ表示
            MessageBox.Show(My.Resources.TEXT_MESSAGE_CAUTION_USEFOLDER)
            Exit Sub
        End If
        ' ファイル情報を取得(ファイルリストの設定内容確認用)
        Dim Finfo As System.IO.FileInfo =
            New System.IO.FileInfo(SelectFilePathList.First())

        ' This depends on this grid. When the grid is empty,
        ' files go in at row 0 with no duplicate check.
        If Me.DataGridView_SelectFile.RowCount = 0 Then
            ' 最初のドロップの場合、単純に追加
            AddFileListFromArray(SelectFilePathList, 0)
        Else
            ' A single name clash with a listed row rejects every dropped file, not only the
            ' clashing one.
            If CheckDupulicateFileName(SelectFilePathList) Then
                ' すでにドロップされているファイルの場合は追加処理に進まない
                Exit Sub
            End If

            ' Later drops are appended after the current last row; e.g. with 2 rows, 3 dropped
            ' files go to rows 2, 3 and 4.
            Dim idx As Integer = Me.DataGridView_SelectFile.RowCount

            AddFileListFromArray(SelectFilePathList, idx)
        End If
    End Sub

#Region "選択済みファイル一覧表示"
    ''' <summary>
    ''' 選択済みファイル一覧表示
    ''' </summary>
    Private Sub DisplaySelectFileList()

        Dim fInfo As System.IO.FileInfo = Nothing
        Dim objSelect = Me.DataGridView_SelectFile
        Dim objMain = _MainForm.DataGridView_FileList

        objSelect.RowCount = 0      ' 行クリア

        For rl As Integer = 0 To objMain.RowCount - 1
            ' Only rows whose column 0 in the main grid is True are copied. The name comes from
            ' main column 1 and the already formatted size from main column 2, while the folder is
            ' always Pblc.BinFPath.
            If objMain(0, rl).Value = True Then
                objSelect.RowCount += 1
                objSelect(0, objSelect.RowCount - 1).Value = objMain(1, rl).Value  ' ファイル
                objSelect(FileListColumnType.FolderPath, objSelect.RowCount - 1).Value = Pblc.BinFPath      ' フォルダパス
                objSelect(FileListColumnType.FileSize, objSelect.RowCount - 1).Value = objMain(2, rl).Value   ' サイズ

                ' The timestamp is read from the file at BinFPath plus the name, and a missing
                ' file leaves it blank instead of failing.
                fInfo = Me.GetFileInfo(objSelect(FileListColumnType.FileName, objSelect.RowCount - 1).Value.ToString)

                If fInfo Is Nothing Then
                    objSelect(FileListColumnType.UpdateTime, objSelect.RowCount - 1).Value = String.Empty
                Else
                    objSelect(FileListColumnType.UpdateTime, objSelect.RowCount - 1).Value =
                        String.Format("{0:yyyy/MM/dd HH:mm:ss}", fInfo.LastWriteTime)
                End If
            End If
        Next

        ' ファイル名を設定
        If 0 < objSelect.RowCount Then
            ' e.g. first row data.pd0 gives data_comb.pd0; the folder part only serves the path
            ' helpers and does not appear in the name.
            Dim fPath = System.IO.Path.Combine(Pblc.BinFPath, objSelect(FileListColumnType.FileName, 0).Value.ToString)
            Me.TextBox_CombineName.Text =
                String.Format("{0}_comb{1}",
                IO.Path.GetFileNameWithoutExtension(fPath),
                IO.Path.GetExtension(fPath))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' FileInfo取得
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <returns></returns>
    Private Function GetFileInfo(ByVal fileName As String) As System.IO.FileInfo
        ' Returns Nothing instead of throwing when the file is not in the working folder, so
        ' callers must check the result.
        Dim fPath = System.IO.Path.Combine(Pblc.BinFPath, fileName)
        GetFileInfo = Nothing
        If Not System.IO.File.Exists(fPath) Then      ' ファイルが存在しない場合
            GetFileInfo = Nothing
        Else
            GetFileInfo = New System.IO.FileInfo(fPath)
        End If
    End Function

#Region "ドロップされたファイルポインタ一覧追加"
    ''' <summary>
    ''' ファイル名重複チェック
    ''' </summary>
    ''' <param name="itemPath">ファイルパス</param>
    ''' <returns></returns>
    Private Function CheckDupulicateFileName(ByVal itemPath() As String) As Boolean
        Dim objSelect = Me.DataGridView_SelectFile

        Dim Finfo As System.IO.FileInfo = Nothing

        ' Names are compared without folders, so the same name from two different folders counts
        ' as a duplicate; the check runs rows times dropped files.
        For rl As Integer = 0 To objSelect.RowCount - 1
            For il As Integer = 0 To itemPath.Count() - 1
                Finfo = New System.IO.FileInfo(itemPath(il))
                If objSelect(0, rl).Value = Finfo.Name Then
                    ' 同名のファイルが存在する場合
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' ファイルドロップ時ファイルリスト追加(複数)
    ''' </summary>
    ''' <param name="filePaths"></param>
    ''' <param name="startIndex"></param>
    Private Sub AddFileListFromArray(ByVal filePaths() As String, ByVal startIndex As Integer)
        ' stIdx counts the rows added so far, so dropped files keep their drop order in
        ' consecutive rows starting at startIndex.
        Dim stIdx = 0

        Dim b As Boolean
        For il As Integer = 0 To filePaths.Count() - 1
            b = AddFileListFromItem(filePaths(il), startIndex + stIdx)
            If b Then stIdx = stIdx + 1
        Next
    End Sub

    ''' <summary>
    ''' ファイルドロップ時ファイルリスト追加(単品)
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <param name="index"></param>
    ''' <returns></returns>
    Private Function AddFileListFromItem(ByVal filePath As String, ByVal index As Integer) As Boolean
        AddFileListFromItem = False

        Dim Finfo As System.IO.FileInfo = Nothing
        Dim dgv = Me.DataGridView_SelectFile

        ' Inserting at index pushes any rows at or below it down by one before the new cells are
        ' filled.
        dgv.Rows.Insert(index, 1)
        ' Size is shown in kilobytes with grouping, e.g. 2,560,000 bytes gives 2500 and shows as
        ' 2,500. The time uses the same format as DisplaySelectFileList.
        Finfo = New System.IO.FileInfo(filePath)
        ' ファイル名
        dgv(0, index).Value = Finfo.Name
        ' フォルダパス
        dgv(FileListColumnType.FolderPath, index).Value = Finfo.Directory.FullName
        ' ファイルサイズ
        dgv(FileListColumnType.FileSize, index).Value = (Finfo.Length / 1024).ToString("#,##0")
        ' 更新日時
        dgv(FileListColumnType.UpdateTime, index).Value = String.Format("{0:yyyy/MM/dd HH:mm:ss}", Finfo.LastWriteTime)
        Return True
    End Function

    ''' <summary>
    ''' ドロップされたファイルポインタ一覧追加
    ''' </summary>
    Private Function AddFileListFromMain(ByVal filePath As String) As Boolean
        AddFileListFromMain = False

        Dim Finfo As System.IO.FileInfo = Nothing

        ' A combined file whose extension does not match the main form's filter is not added, and
        ' False is returned.
        If Not Me.ValidateFileExtention(filePath) Then
            Return False
        End If

        ' Main grid columns used here are 0 for the check, 1 for the name, 2 for the size and 4
        ' for the folder. Column 3 keeps the new row's default value.
        Dim dgv = _MainForm.DataGridView_FileList
        Dim dgvIndex = dgv.RowCount

        ' New main-list rows go at the end, checked, with name, size and folder set.
        dgv.Rows.Insert(dgv.RowCount, 1)
        Finfo = New System.IO.FileInfo(filePath)
        ' チェック
        dgv(0, dgvIndex).Value = True
        ' ファイル名
        dgv(1, dgvIndex).Value = Finfo.Name
        ' ファイルサイズ
        dgv(2, dgvIndex).Value = (Finfo.Length / 1024).ToString("#,##0")
        ' フォルダパス
        dgv(4, dgvIndex).Value = Finfo.Directory.FullName
        Return True
    End Function

    ''' <summary>
    ''' ファイル拡張子判定
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <returns></returns>
    Private Function ValidateFileExtention(ByVal filePath As String) As Boolean
        ValidateFileExtention = False

        ' Index 6 of the main form's extension box accepts every file.
        If _MainForm.ComboBox_Extention.SelectedIndex = 6 Then
            Return True
        End If

        Dim fext = IO.Path.GetExtension(filePath).TrimStart("."c).ToUpper
        Dim retVal As Integer = 1

        ' Each known extension maps, case-insensitively, to the filter index it belongs to. PD0
        ' and 000 share index 0, and anything else maps to 6.
        Select Case fext
            Case "PD0"
                retVal = 0
            Case "000"
                retVal = 0
            Case "STA"
                retVal = 1
            Case "LTA"
                retVal = 2
            Case "ENX"
                retVal = 3
            Case "ENS"
                retVal = 4
            Case "ENR"
                retVal = 5
            Case Else
                retVal = 6
        End Select

        ' e.g. a.sta maps to 1 and passes only when index 1 is selected. An unknown extension maps
        ' to 6, which never equals the selected index here because index 6 already returned above.
        Select Case _MainForm.ComboBox_Extention.SelectedIndex
            Case 6
                Return True
            Case Else
                If _MainForm.ComboBox_Extention.SelectedIndex = retVal Then
                    Return True
                Else
                    Return False
                End If
        End Select

    End Function
#End Region

#Region "ファイル連結"
    ''' <summary>
    ''' ファイル連結
    ''' </summary>
    ''' <param name="outputPath">連結ファイルフルパス</param>
    Private Sub CombineFile(ByVal outputPath As String)
        Dim dgvSelect = Me.DataGridView_SelectFile

        Dim fName As String = String.Empty

        ' The output is the selected files' raw bytes written back to back in grid order, with
        ' nothing added between them. FileMode.Create would overwrite an existing file, so the
        ' existence checks in the click handler must run before this. Each file is read whole into
        ' memory. If a read fails, the click handler deletes the partly written output.
        Using fs As New System.IO.FileStream(outputPath, IO.FileMode.Create)
            Using bw As New IO.BinaryWriter(fs)
                ' Because bytes follow grid order, the move buttons directly set where each file's
                ' data sits in the output.
                For rl As Integer = 0 To dgvSelect.RowCount - 1
                    ' Each row's own folder is used, so files from different folders can be
                    ' joined.
                    fName = System.IO.Path.Combine(dgvSelect(FileListColumnType.FolderPath, rl).Value.ToString,
                                                   dgvSelect(FileListColumnType.FileName, rl).Value.ToString)
                    bw.Write(System.IO.File.ReadAllBytes(fName))
                Next
            End Using
        End Using
    End Sub

#End Region

    ''' <summary>
    ''' 一覧リスト内容移動
    ''' </summary>
    ''' <param name="bf">一覧要素ー(移動元)</param>
    ''' <param name="af">一覧要素ー(移動先)</param>
    Private Sub MoveFileValue(ByVal bf As Integer, ByVal af As Integer)
        Dim dgv = Me.DataGridView_SelectFile

        ' The target row's four cells are saved before they are overwritten, which makes this a
        ' swap of the two rows' values rather than a row move; e.g. bf 3 and af 2 exchange rows 2
        ' and 3.
        Dim bfFName As String = Me.DataGridView_SelectFile(FileListColumnType.FileName, af).Value.ToString
        Dim bfFPath As Object = Me.DataGridView_SelectFile(FileListColumnType.FolderPath, af).Value
        Dim bfFSize As String = Me.DataGridView_SelectFile(FileListColumnType.FileSize, af).Value.ToString
        Dim bfFDate As String = Me.DataGridView_SelectFile(FileListColumnType.UpdateTime, af).Value.ToString

        dgv(0, af).Value = dgv(0, bf).Value
        dgv(1, af).Value = dgv(1, bf).Value
        dgv(2, af).Value = dgv(2, bf).Value
        dgv(3, af).Value = dgv(3, bf).Value

        dgv(0, bf).Value = bfFName
        dgv(1, bf).Value = bfFPath
        dgv(2, bf).Value = bfFSize
        dgv(3, bf).Value = bfFDate
        dgv.Rows(af).Selected = True
    End Sub

    ''' <summary>
    ''' 選択済みファイル一覧項目
    ''' </summary>
    Private Enum FileListColumnType
        ''' <summary>
        ''' ファイル名
        ''' </summary>
        FileName = 0
        ''' <summary>
        ''' フォルダパス
        ''' </summary>
        FolderPath = 1
        ''' <summary>
        ''' ファイルサイズ
        ''' </summary>
        FileSize = 2
        ''' <summary>
        ''' 更新日時
        ''' </summary>
        UpdateTime = 3
    End Enum


End Class
