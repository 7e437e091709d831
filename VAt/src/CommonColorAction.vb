' Encodes a legend control's colors as 27 comma-separated RGB numbers for use as an image file
' name, and decodes such a name back onto the control's color buttons. GetCFilename reads seven
' indexed colors, then Min and Max, through myFnc.GetIdxColor. File2Hanrei shows the image in the
' control's PictureBox child and parses the file's base name. Both sides use the same order: seven
' colors, then Min, then Max, three numbers each.
Imports System.Drawing.Imaging
Imports System.Windows.Forms

''' <summary>
''' 共通カラー定義
''' </summary>
Public Class CommonColorAction
    ''' <summary>
    ''' 標準8c+h
    ''' </summary>
    ''' <param name="_ctrl"></param>
    ''' <returns></returns>
    Public Shared Function GetCFilename(_ctrl As Control) As String
        ' The result has 27 numbers and no trailing comma, because the Max triple is appended
        ' without one.
        Dim ret_param As String = ""
        For idx = 1 To 7
            Dim bc As Color = myFnc.GetIdxColor(_ctrl, idx)
            ret_param &= bc.R & "," & bc.G & "," & bc.B & ","
        Next
        Dim min_b As Color = myFnc.GetIdxColor(_ctrl, "Min")
        Dim max_b As Color = myFnc.GetIdxColor(_ctrl, "Max")
        ret_param &= min_b.R & "," & min_b.G & "," & min_b.B & ","
        ret_param &= max_b.R & "," & max_b.G & "," & max_b.B
        Return ret_param
    End Function
    ''' <summary>
    ''' タイプ名対応版
    ''' </summary>
    ''' <param name="_ctrl"></param>
    ''' <param name="typeName"></param>
    ''' <returns></returns>
    Public Shared Function GetCFilename(_ctrl As Control, typeName As String) As String
        Dim ret_param As String = ""
        For idx = 1 To 7
            ' The layout matches the one-argument form, but each color is looked up for typeName.
            Dim bc As Color = myFnc.GetIdxColor(_ctrl, idx, typeName)
            ret_param &= bc.R & "," & bc.G & "," & bc.B & ","
        Next
        Dim min_b As Color = myFnc.GetIdxColor(_ctrl, "Min", typeName)
        Dim max_b As Color = myFnc.GetIdxColor(_ctrl, "Max", typeName)
        ret_param &= min_b.R & "," & min_b.G & "," & min_b.B & ","
        ret_param &= max_b.R & "," & max_b.G & "," & max_b.B
        Return ret_param
    End Function
    ''' <summary>
    ''' 標準8c+h対応ファイルをカラーに設定する
    ''' </summary>
    ''' <param name="_ctrl"></param>
    ''' <param name="fn"></param>
    Public Shared Sub File2Hanrei(_ctrl As Control, fn As String)
        ' The control's Text serves as the type name suffix of the button names.
        File2Hanrei(_ctrl, fn, _ctrl.Text)
    End Sub
    Public Shared Sub File2Hanrei(_ctrl As Control, fn As String, typeName As String)
        Dim objPic As PictureBox = Nothing
        ' A child whose name begins with PictureBox is required. If several match, the last one is
        ' used; if none match, objPic stays Nothing.
        For Each c As Control In _ctrl.Controls
            If 0 = c.Name.IndexOf("PictureBox") Then objPic = c
        Next
        Using fs As New System.IO.FileStream(fn, IO.FileMode.Open)
            Using img As Image = Image.FromStream(fs)
                ' Copying into a new Bitmap keeps the image usable after the stream is closed.
                objPic.Image = New Bitmap(img)
            End Using
        End Using
        objPic.Refresh()
        Dim items As New List(Of Color)
        Dim files() As String = System.IO.Path.GetFileNameWithoutExtension(fn).Split(","c)
        items.Clear()
        '20魚類+先頭に背景
        If 27 = files.Length Then
            ' Parts convert implicitly to Integer, so a non-numeric part or a value outside 0-255
            ' throws.
            items.Add(Color.FromArgb(files(21), files(22), files(23)))
            For idx As Integer = 0 To files.Length - 7 Step 3
                items.Add(Color.FromArgb(files(idx), files(idx + 1), files(idx + 2)))
            Next
            '最後にMin,Max
            items.Add(Color.FromArgb(files(24), files(25), files(26)))
        ElseIf 24 = files.Length Then
            ' With 24 parts there are eight entries, parts 0-23 in order, so no Max button is set.
            For idx As Integer = 0 To files.Length - 4 Step 3
                items.Add(Color.FromArgb(files(idx), files(idx + 1), files(idx + 2)))
            Next
            '最後に背景,Min,Max
            items.Add(Color.FromArgb(files(21), files(22), files(23)))
        Else
            ' Any other count leaves the buttons unchanged, although the picture is already
            ' loaded.
            Exit Sub
        End If
        '仮だけど8個あるから　背景・Min・Maxでボタン用RGB
        For idx As Integer = 0 To items.Count - 1
            Dim nm As String = ""
            ' Index 0 maps to Min and index 8 to Max; other indexes use their number, e.g. index 3
            ' with type "A" gives Button_Color3_A.
            Select Case idx
                Case 0
                    nm = String.Format("Button_Color{0}_{1}", "Min", typeName)
                Case 8
                    nm = String.Format("Button_Color{0}_{1}", "Max", typeName)
                Case Else
                    nm = String.Format("Button_Color{0}_{1}", idx, typeName)
            End Select
            For Each c As Control In _ctrl.Controls
                ' This is a prefix match, so every control whose name begins with nm is recolored.
                If c.Name.StartsWith(nm) Then
                    c.BackColor = items(idx)
                End If
            Next
        Next
    End Sub
End Class
