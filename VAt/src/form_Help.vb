' Fills the help dialog when it loads. It draws the application icon into a 32x32 bitmap, lists
' each exe or dll in the executable's folder with its file version (plus a fixed row per .asc
' file), and shows the executable's name and version in a link label. Clicking the home page label
' starts its text as a process, and OK closes the dialog before activating _MainForm.
Imports System.IO

Public Class form_Help

    ' フォーム起動処理
    Private Sub HelpForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim bmpICON As Bitmap
        ' The icon is drawn at the origin, so any part beyond 32x32 pixels falls outside the
        ' bitmap.
        bmpICON = New Bitmap(32, 32)

        Using graphic = Graphics.FromImage(bmpICON)


            graphic.DrawIcon(My.Resources.ICON_EXE, 0, 0)

        End Using

        Me.PictureBox_ApplicationIcon.Image = bmpICON

        ' ファイル名@ファイルバージョン情報表示処理
        DisplayFileNameAndVersionList()

        ' ファイルバージョン表示
        Dim strApplicationPath As String = Application.ExecutablePath
        Dim filverinfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(strApplicationPath)
        Me.LinkLabel_FileVersion.Text = String.Format("{0}{1}", System.IO.Path.GetFileNameWithoutExtension(strApplicationPath), filverinfo.FileVersion)

    End Sub

    ' ファイルバージョンリンク
    Private Sub LinkLabel_FileVersion_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_FileVersion.LinkClicked
        'URLが取得できなかったということで 
        MessageBox.Show("Not Found URL")
    End Sub

    ' ホームページリンク
    Private Sub LinkLabel_HomePage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_HomePage.LinkClicked

        ' The label's own text is handed to Process.Start, so it must hold something the shell can
        ' open.
        System.Diagnostics.Process.Start(LinkLabel_HomePage.Text)

    End Sub

    ' OKボタン
    Private Sub Button_Ok_Click(sender As Object, e As EventArgs) Handles Button_Ok.Click

        Me.Close()
        _MainForm.Activate()

    End Sub

    ' ファイル名@ファイルバージョン情報表示処理
    Private Sub DisplayFileNameAndVersionList()

        ' リストの初期化
        Me.DataGridView_FileVersionList.RowCount = 0

        ' EXEパスを取得
        Dim strAppDirectoryPath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)

        ' EXEパスからディレクトリ情報を取得
        Dim objDirectoryInfo As System.IO.DirectoryInfo =
            New System.IO.DirectoryInfo(strAppDirectoryPath)

        ' 対象ファイル群の列挙
        Dim objFileInfos As System.IO.FileInfo() = objDirectoryInfo.GetFiles()

        ' ファイル分取得処理
        Dim strCurrentFileExt As String = String.Empty
        Dim verFileInfo As FileVersionInfo = Nothing


        ' GetFiles returns only files directly in the folder, not subfolders.
        For Each objFileInfo As System.IO.FileInfo In objFileInfos
            ' 拡張子がEXE、DLL、ascの場合のみ、リストに追加
            Select Case objFileInfo.Extension.TrimStart("."c).ToLower

                ' The dot is trimmed and case lowered first, so "X.DLL" matches; a file without an
                ' extension yields an empty string and adds no row.
                Case "exe", "dll"

                    ' 行追加
                    Me.DataGridView_FileVersionList.RowCount += 1
                    ' ファイル名
                    Me.DataGridView_FileVersionList(0, Me.DataGridView_FileVersionList.RowCount - 1).Value = objFileInfo.Name

                    ' バージョン
                    verFileInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(objFileInfo.FullName)
                    ' A file lacking version resources gives Nothing here, leaving the cell blank.
                    Me.DataGridView_FileVersionList(1, Me.DataGridView_FileVersionList.RowCount - 1).Value = verFileInfo.FileVersion

                ' Each .asc file adds its own row with the same fixed text, so two such files give
                ' two identical rows.
                Case "asc"
                    ' 行追加
                    Me.DataGridView_FileVersionList.RowCount += 1
                    ' ファイル名
                    Me.DataGridView_FileVersionList(0, Me.DataGridView_FileVersionList.RowCount - 1).Value = "Japanese geoid"

                    ' バージョン
                    Me.DataGridView_FileVersionList(1, Me.DataGridView_FileVersionList.RowCount - 1).Value = "2011 Ver.2.1"
            End Select
        Next objFileInfo

    End Sub
End Class
