' Shows two draggable vertical marker lines that pick the start and end ensemble of a time-series
' vector plot, and feeds the chosen values back to the main form's ensemble scroll bars and text
' boxes. This form is made see-through with TransparencyKey and only displays a bitmap holding the
' lines. An owned, borderless, 10%-opaque companion form placed over it receives all mouse input.
' CalcDrawArea must run before drawing and hit-testing, since both read the plot-area fields it
' sets, so Shown and Resize call it before DrawScrollPicture(True) rebuilds the bitmap. A mouse
' press on a marker sets a drag flag, a mouse move turns the cursor X into an ensemble number
' through the shared point list and redraws, and releasing the button clears the flags.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports VAtLib.CLS_ADCP
Imports VAtLib.CLS_ADCP.ProfileData

Public Class SelectBarTSActionForm

#Region "定数宣言"
    ''' <summary>
    ''' Pen width of both marker lines and width of the hover hit zone; CalcDrawArea also narrows
    ''' the plot area by it and insets the drawing edges by half of it.
    ''' </summary>
    Private Const NUMBER_ENSEMBLELINE_WIDTH As Integer = 4
#End Region

#Region "プロパティ等"
    Public Property MaximumValue() As Integer = 100

    ''' <summary>
    ''' Selected start and end values; they pass through myFnc.GetRangeEnsemble before being matched
    ''' against EnsNo in the point list, both for drawing and for hit tests.
    ''' </summary>
    Private _selectStartValue As Integer = 0
    Private _selectEndValue As Integer = 100

    Public Property SelectStartValue() As Integer
        Get
            Return _selectStartValue
        End Get
        Set(value As Integer)
            _selectStartValue = value
        End Set
    End Property

    Public Property SelectEndValue() As Integer
        Get
            Return _selectEndValue
        End Get
        Set(value As Integer)
            _selectEndValue = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Owned companion form laid over this one; it carries the context menu and every mouse
    ''' handler, since clicks on TransparencyKey-colored pixels pass through this form.
    ''' </summary>
    Private _viewForm As New Form
    ''' <summary>
    ''' Drawing surface shown in the picture box; it is created on first show, on resize or by
    ''' DrawTransparentPicture, and reused by DrawScrollPicture(False).
    ''' </summary>
    Private _scrollBitmap As Bitmap = Nothing
    ''' <summary>
    ''' Set by MouseDownConterPicturebox when a press lands on a marker and cleared on mouse up; a
    ''' single press sets at most one of the pair.
    ''' </summary>
    Private _isDragingEnsembleStart As Boolean = False
    Private _isDragingEnsembleEnd As Boolean = False
    ''' <summary>
    ''' Plot-area geometry in client pixels, filled by CalcDrawArea and read by the drawing,
    ''' clamping and hit-test code.
    ''' </summary>
    Private _scrollAreaWidth As Integer = 0
    Private _scrollAreaHeight As Integer = 0
    Private _startDrawX As Integer = 0
    Private _startDrawY As Integer = 0
    Private _endDrawX As Integer = 0
    Private _endDrawY As Integer = 0
    ''' <summary>
    ''' Pixels per ensemble across the plot width, set by CalcDrawArea.
    ''' </summary>
    Private _ensTick As Single = 0.0F

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        'ダブルバッファリングを指定する
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        'Paint イベントでバックグラウンドを描画する
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' タスクバーに表示しない
        _viewForm.ShowInTaskbar = False
        ' 枠なし
        _viewForm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        ' 透明度設定
        _viewForm.Opacity = 0.1
        ' コンテキストメニュー
        If _mdlClicAction.fragLisence Then _viewForm.ContextMenuStrip = ContextMenuStrip_Output
        ' イベントハンドラのデリゲート設定
        AddHandler _viewForm.MouseDown, New MouseEventHandler(AddressOf ViewForm_MouseDown)
        AddHandler _viewForm.MouseMove, New MouseEventHandler(AddressOf ViewForm_MouseMove)
        AddHandler _viewForm.MouseUp, New MouseEventHandler(AddressOf ViewForm_MouseUp)
        AddHandler _viewForm.MouseDoubleClick, New MouseEventHandler(AddressOf ViewForm_MouseDoubleClick)
        ' PictureBox
        TransparentPictureBox_Scroll.Location = New Point(0, 0)
        ' The picture box fills the client area, so its bitmap uses the same client coordinates
        ' that CalcDrawArea computes.
        TransparentPictureBox_Scroll.Size = ClientSize
        ' Owner
        _viewForm.Owner = Me
    End Sub

    Private Sub EnsembleScrollForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The back color becomes the transparent key, so only the non-key pixels of the picture
        ' box show on screen.
        Me.TransparencyKey = Me.BackColor

        ToolStripMenuItem_OutputPicture.Text = My.Resources.ToolStripMenuItem_OutputPicture
        ToolStripMenuItem_CopyPicture.Text = My.Resources.ToolStripMenuItem_CopyPicture
    End Sub

    Private Sub EnsembleScrollForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The owned overlay is closed together with this form.
        If _viewForm.Visible Then _viewForm.Close()
    End Sub

    Private Sub EnsembleScrollForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' 位置とサイズを合わせておく
            _viewForm.Location = Me.Location
            ' The overlay takes this form's location and size so it covers it; Move and Resize
            ' keep it in step afterwards.
            _viewForm.Size = Me.Size

            ' ストアに値更新
            _selectStartValue = _selectStartValue
            _selectEndValue = _selectEndValue

            ' Drawエリアを計算
            Me.CalcDrawArea()

            '初回描画
            DrawScrollPicture(True)

            ' フォーム表示
            _viewForm.Show()
            ' Showing the overlay activates it, so focus is handed back to this form.
            Me.Activate()
        Catch ex As Exception
            ' Errors during the first show are only logged, not shown to the user.
            myFnc.WriteLog(ex)
        End Try
    End Sub

    Private Sub EnsembleScrollForm_Move(sender As Object, e As EventArgs) Handles MyBase.Move
        ' Only the location follows a move; the size is synced in Resize.
        _viewForm.Location = Me.Location()
    End Sub

    Private Sub EnsembleScrollForm_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' The overlay's visibility mirrors this form's, so hiding this form also stops it from
        ' catching clicks.
        If (Me.Visible = False) AndAlso (_viewForm.Visible = True) Then
            _viewForm.Hide()
        ElseIf (Me.Visible = True) AndAlso (_viewForm.Visible = False) Then
            _viewForm.Show()
        End If
    End Sub

    Private Sub EnsembleScrollForm_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        _viewForm.Size = Me.Size
        TransparentPictureBox_Scroll.Size = ClientSize()

        ' Drawエリアを計算
        Me.CalcDrawArea()
        ' The bitmap is rebuilt at the new client size after the plot area is recomputed; drawing
        ' first would use the old geometry.
        DrawScrollPicture(True)
    End Sub

    ''' <summary>
    ''' 【マウス移動】
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ViewForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The drag and hover logic runs first and updates the selected values; the main form is
        ' then updated from whatever values it left.
        Call MouseMoveConterPicturebox(e.X, e.Y)

        Me.TopMost = True
        ' Only while dragging: the scroll bar gets the value and the text box is then filled from
        ' the scroll bar's Value, so both show the same number.
        If (_isDragingEnsembleStart = True) OrElse (_isDragingEnsembleEnd = True) Then
            ' Only values of 1 or more are written, and each must lie within the scroll bar's
            ' Minimum..Maximum, or the Value assignment throws.
            If 0 < _selectStartValue Then
                _MainForm.HScrollBar_Ensemble_Start.Value = _selectStartValue
                _MainForm.TextBox_Ensemble_Start.Text = _MainForm.HScrollBar_Ensemble_Start.Value.ToString
            End If
            If 0 < _selectEndValue Then
                _MainForm.HScrollBar_Ensemble_End.Value = _selectEndValue
                _MainForm.TextBox_Ensemble_End.Text = _MainForm.HScrollBar_Ensemble_End.Value.ToString
            End If
        End If

        Me.TopMost = False
    End Sub

    ''' <summary>
    ''' 【ボタン押し下げ】
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ViewForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A drag can only start while the ensemble-select display is on and the left button is
        ' pressed.
        If (_MainForm.CheckBox_DisplayEnsembleSelect.Checked = True) AndAlso (e.Button = Windows.Forms.MouseButtons.Left) Then
            Call MouseDownConterPicturebox(e.X, e.Y)

        End If
    End Sub

    ''' <summary>
    ''' 【ボタン上昇】
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ViewForm_MouseUp(sender As Object, e As MouseEventArgs)
        Try
            ' Any button release ends both drags and restores the cursor.
            _isDragingEnsembleStart = False
            _isDragingEnsembleEnd = False

            _viewForm.Cursor = Cursors.Default
        Catch ex As Exception
            MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_COMMON, Environment.NewLine, ex.Message))
        End Try
    End Sub

    Private Sub ToolStripMenuItem_OutputPicture_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_OutputPicture.Click
        '出力先フォルダパス設定
        If _MainForm.CheckBox_TextModeSelect.Checked = True Then
            ' In text mode images go straight into the bin folder; otherwise into an Image
            ' subfolder under a folder named by FileOutput.GetOutputFileName.
            FileOutput.ImageOutputFolderPath = Pblc.BinFPath
        Else
            FileOutput.ImageOutputFolderPath = System.IO.Path.Combine(Pblc.BinFPath, FileOutput.GetOutputFileName)
            FileOutput.ImageOutputFolderPath = System.IO.Path.Combine(FileOutput.ImageOutputFolderPath, "Image")
        End If
        '出力先がない場合には作成
        If Not IO.Directory.Exists(FileOutput.ImageOutputFolderPath) Then IO.Directory.CreateDirectory(FileOutput.ImageOutputFolderPath)
        ' The folder exists by this point, since Directory.CreateDirectory also creates any
        ' missing parent folders.
        FileOutputPicture.OutputSinglePictureData(OutputPictureType.TimeseriesVector, False, False)
    End Sub

    Private Sub ToolStripMenuItem_CopyPicture_click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem_CopyPicture.Click
        FileOutputPicture.CopyPicture(OutputPictureType.TimeseriesVector, False, False)
    End Sub

    ''' <summary>
    ''' With the ensemble-select display on, the markers are redrawn into the existing bitmap; with
    ''' it off, a blank bitmap replaces it so no markers show.
    ''' </summary>
    Public Sub RedrawForm()
        If _MainForm.CheckBox_DisplayEnsembleSelect.Checked Then
            Me.DrawScrollPicture(False)
        Else
            Me.DrawTransparentPicture()
        End If
    End Sub

    Private Sub MouseMoveConterPicturebox(ByVal xPoint As Integer, ByVal yPoint As Integer)

        Try
            ' This guard also protects the Min and Max calls in GetEns and GetEnsEndBar, which
            ' throw on an empty list.
            If Pblc.TSVectorLocationInfoLists.Count = 0 Then Exit Sub


            ' Select Case True takes the first true case: a start drag wins, then an end drag, and
            ' the hover branch runs only when no drag is active.
            Select Case True
                'ボタンクリック中のアイテムの変更
                Case _isDragingEnsembleStart
                    _selectStartValue = GetEns(xPoint)
                    ' On a miss the 0 stays stored in _selectStartValue, but MouseMove only pushes
                    ' positive values to the main form, so the 0 never reaches the scroll
                    ' bar.
                    If _selectStartValue <= 0 Then Exit Sub
                    DrawScrollPicture(False)
                Case _isDragingEnsembleEnd
                    ' The end marker uses GetEnsEndBar, which matches the opposite side of each
                    ' point's width; a miss returns 0 and keeps the previous drawing.
                    _selectEndValue = GetEnsEndBar(xPoint)

                    '計算エラーの場合は抜ける
                    If _selectEndValue <= 0 Then Exit Sub
                    DrawScrollPicture(False)
                Case Else

                    'アイテム上にカーソルがあるとき。
                    Dim hoverEns As Integer = -1
                    ' The hover hit box is 11 by 11 pixels centered on each point (X±5, Y±5), and
                    ' the first match in list order wins.
                    For i As Integer = 0 To Pblc.TSVectorLocationInfoLists.Count - 1
                        If Pblc.TSVectorLocationInfoLists(i).X - 5 <= xPoint AndAlso xPoint <= Pblc.TSVectorLocationInfoLists(i).X + 5 AndAlso
                           Pblc.TSVectorLocationInfoLists(i).Y - 5 <= yPoint AndAlso yPoint <= Pblc.TSVectorLocationInfoLists(i).Y + 5 Then
                            hoverEns = i
                            Exit For
                        End If
                    Next

                    ' アイテム変更中または、エラーの場合処理を抜ける
                    If (hoverEns = -1) AndAlso ((_isDragingEnsembleStart = True) OrElse (_isDragingEnsembleEnd = True)) Then
                        Exit Sub
                    End If
                    'ステータス表示
                    If 0 <= hoverEns Then
                        Dim info As VectorLocationInfoClass = Pblc.TSVectorLocationInfoLists(hoverEns)
                        Me.ToolTip_Location.SetToolTip(_viewForm, String.Format(My.Resources.TEXT_TOOLTIP_TSVECTOR, info.EnsNo, info.Timeseries, info.WaterDepth, info.Value))
                    Else
                        Me.ToolTip_Location.RemoveAll()
                    End If

                    ' Cursor changes apply only inside the plot's vertical band, from _startDrawY
                    ' to _startDrawY + _scrollAreaHeight.
                    If (yPoint < _startDrawY) OrElse (_startDrawY + _scrollAreaHeight < yPoint) Then
                        Exit Sub
                    End If
                    '表示範囲のアンサンブル
                    Dim startRangeEns As Integer = myFnc.GetRangeEnsemble(_selectStartValue)
                    Dim endRangeEns As Integer = myFnc.GetRangeEnsemble(_selectEndValue)

                    ' If no point has the mapped EnsNo, Find returns Nothing and reading X throws,
                    ' which the Catch reports in a message box.
                    Dim startEnsLocation As VectorLocationInfoClass = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) p.EnsNo = startRangeEns)
                    Dim endEnsLocation As VectorLocationInfoClass = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) p.EnsNo = endRangeEns)
                    Dim startEnsX As Integer = startEnsLocation.X
                    Dim endEnsX As Integer = endEnsLocation.X

                    ' Marker X values are clamped into _startDrawX.._endDrawX; if both bounds
                    ' apply, the upper one wins because it is checked second.
                    If startEnsX < _startDrawX Then startEnsX = _startDrawX
                    If _endDrawX < startEnsX Then startEnsX = _endDrawX
                    If endEnsX < _startDrawX Then endEnsX = _startDrawX
                    If _endDrawX < endEnsX Then endEnsX = _endDrawX


                    '表示範囲のアンサンブルの時
                    If ((startEnsX <= xPoint) AndAlso (xPoint <= startEnsX + NUMBER_ENSEMBLELINE_WIDTH)) OrElse
                       ((endEnsX <= (xPoint + NUMBER_ENSEMBLELINE_WIDTH)) AndAlso (xPoint <= endEnsX)) Then

                        ' The hover zone is startEnsX..startEnsX+4 for the start marker and
                        ' endEnsX-4..endEnsX for the end marker; e.g. startEnsX 100 shows the hand
                        ' cursor for X 100 to 104.
                        _viewForm.Cursor = Cursors.Hand
                        Me.ToolTip_Location.RemoveAll()

                        Exit Sub
                    End If

                    ' Leaving a marker zone restores the default cursor unless a drag is in
                    ' progress.
                    If Not _isDragingEnsembleStart AndAlso Not _isDragingEnsembleEnd Then _viewForm.Cursor = Cursors.Default
            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_COMMON, Environment.NewLine, ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' マウスがダウンされた場合の処理 (2016.11.21)
    ''' </summary>
    ''' <param name="xPoint">X座標</param>
    ''' <param name="yPoint">Y座標</param>
    ''' <remarks></remarks>
    Private Sub MouseDownConterPicturebox(ByVal xPoint As Integer, ByVal yPoint As Integer)

        Try

            ' Presses above or below the plot band, _startDrawY to _endDrawY, never start a drag.
            If yPoint < _startDrawY OrElse _endDrawY < yPoint Then Return

            '表示範囲のアンサンブル
            Dim startRangeEns As Integer = myFnc.GetRangeEnsemble(_selectStartValue)
            Dim endRangeEns As Integer = myFnc.GetRangeEnsemble(_selectEndValue)

            Dim startEnsLocation As VectorLocationInfoClass = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) p.EnsNo = startRangeEns)
            Dim endEnsLocation As VectorLocationInfoClass = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) p.EnsNo = endRangeEns)
            Dim startEnsX As Integer = startEnsLocation.X
            Dim endEnsX As Integer = endEnsLocation.X

            If startEnsX < _startDrawX Then startEnsX = _startDrawX
            If _endDrawX < startEnsX Then startEnsX = _endDrawX
            If endEnsX < _startDrawX Then endEnsX = _startDrawX
            If _endDrawX < endEnsX Then endEnsX = _endDrawX

            '矢印部分（開始）
            Dim isStartEnsMarker As Boolean = (xPoint <= startEnsX + NUMBER_ENSEMBLELINE_WIDTH + 1) AndAlso (startEnsX <= xPoint + 1)

            '矢印部分（終端）
            Dim isEndEnsMarker As Boolean = (xPoint <= endEnsX + 1) AndAlso (endEnsX <= xPoint + NUMBER_ENSEMBLELINE_WIDTH + 1)

            ' The start zone is startEnsX-1..startEnsX+5 and the end zone is endEnsX-5..endEnsX+1,
            ' one pixel wider on each side than the hover zones; e.g. startEnsX 100 accepts X 99
            ' to 105. Where the zones overlap, the start marker is taken.
            Select Case True
                Case isStartEnsMarker
                    _isDragingEnsembleStart = True
                Case isEndEnsMarker
                    _isDragingEnsembleEnd = True
            End Select

        Catch ex As Exception
            MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_COMMON, Environment.NewLine, ex.Message))
        End Try
    End Sub


    Private Sub DrawTransparentPicture()

        ' With no ensembles loaded nothing changes and the old bitmap stays.
        If Pblc.TotalEnsNum <= 0 Then Exit Sub
        If _scrollBitmap IsNot Nothing Then
            _scrollBitmap.Dispose()
            _scrollBitmap = Nothing
        End If

        ' A new bitmap at the picture box size replaces the old one, so any markers drawn earlier
        ' are gone.
        _scrollBitmap = New Bitmap(TransparentPictureBox_Scroll.ClientSize.Width, TransparentPictureBox_Scroll.ClientSize.Height)

        _scrollBitmap.MakeTransparent(Drawing.SystemColors.Control)
        ''描画先とするImageオブジェクトを作成する
        TransparentPictureBox_Scroll.Image = _scrollBitmap
        ''Imageの内容を即時再描画する
        TransparentPictureBox_Scroll.Update()

    End Sub
    Public Sub DrawScrollPicture(ByVal isResize As Boolean)

        If Pblc.TotalEnsNum <= 0 Then Exit Sub
        ' With isResize False the existing bitmap is reused, so an earlier call with True or
        ' DrawTransparentPicture must have created it.
        If isResize Then
            If _scrollBitmap IsNot Nothing Then
                _scrollBitmap.Dispose()
                _scrollBitmap = Nothing
            End If

            _scrollBitmap = New Bitmap(TransparentPictureBox_Scroll.ClientSize.Width, TransparentPictureBox_Scroll.ClientSize.Height)

            _scrollBitmap.MakeTransparent(Drawing.SystemColors.Control)
        End If

        '表示範囲のアンサンブル
        Dim startEns As Integer = myFnc.GetRangeEnsemble(_selectStartValue)
        ' Both markers are looked up through the same GetRangeEnsemble mapping that the hit tests
        ' use, so the drawn lines and the grab zones refer to the same points.
        Dim endEns As Integer = myFnc.GetRangeEnsemble(_selectEndValue)

        Using grf As Graphics = Graphics.FromImage(_scrollBitmap)

            ' The whole bitmap is cleared on every call, so old marker positions disappear before
            ' the new ones are drawn.
            grf.Clear(Drawing.SystemColors.Control)
            '０以下でなければ描画
            If (_MainForm.CheckBox_TextModeSelect.Checked = False) AndAlso (1 < Pblc.TotalEnsNumNoAve) AndAlso
            (0 < Pblc.TSVectorLocationInfoLists.Count) AndAlso (_MainForm.CheckBox_DisplayEnsembleSelect.Checked = True) Then
                'レイヤー画像上に矢印型長方形を描く
                '開始アンサンブル
                DrawStartEnsembleLine(grf, startEns, Pblc.COLOR_START_ENSEMBLE)
                '終端アンサンブル
                DrawEndEnsembleLine(grf, endEns, Pblc.COLOR_END_ENSEMBLE)

            End If

        End Using

        ''Imageの内容を即時再描画する
        TransparentPictureBox_Scroll.Image = _scrollBitmap
        ' Update repaints the picture box at once instead of waiting for the next paint message.
        TransparentPictureBox_Scroll.Update()

    End Sub

    ''' <summary>
    ''' 開始アンサンブルを更新 (2016.12.06)
    ''' </summary>
    ''' <param name="grf">Graphics参照渡し</param>
    ''' <param name="targetEnsemble">ターゲットアンサンブル</param>
    ''' <param name="lineColor">線の色</param>
    Private Sub DrawStartEnsembleLine(ByRef grf As Graphics, ByVal targetEnsemble As Integer,
                                      ByVal lineColor As Color)
        ' The line is drawn 2 pixels right of the point's X, so the 4-pixel pen spans X to X+4;
        ' e.g. X 150 gives a line centered at 152. Here the lower clamp is applied second and
        ' wins.
        Dim startEnsLoc As VectorLocationInfoClass = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) p.EnsNo = targetEnsemble)

        If startEnsLoc Is Nothing Then Return
        Dim ensX As Single = startEnsLoc.X
        Dim lineSize As Single = 2.0F
        Dim ensXPoint As Single = ensX + lineSize

        If _endDrawX < ensXPoint Then ensXPoint = _endDrawX
        If ensXPoint < _startDrawX Then ensXPoint = _startDrawX

        Using myPen As New Pen(lineColor, NUMBER_ENSEMBLELINE_WIDTH)
            grf.DrawLine(myPen, ensXPoint, _startDrawY, ensXPoint, _startDrawY + _scrollAreaHeight)
        End Using

    End Sub
    ''' <summary>
    ''' 終端アンサンブルを描く (2016.12.06)
    ''' </summary>
    ''' <param name="grf">Graphics情報参照渡し</param>
    ''' <param name="targetEnsemble">時間</param>
    ''' <param name="lineColor">線の色</param>
    Private Sub DrawEndEnsembleLine(ByRef grf As Graphics, ByVal targetEnsemble As Integer,
                                    ByVal lineColor As Color)
        ' Receives the X from CalcEndEnsembleXPoint; a False return means the ensemble is not in
        ' the list and no end line is drawn.
        Dim endEnsXPoint As Single = 0.0F

        If Not CalcEndEnsembleXPoint(targetEnsemble, endEnsXPoint) Then Exit Sub

        Using myPen As New Pen(lineColor, NUMBER_ENSEMBLELINE_WIDTH)
            grf.DrawLine(myPen, endEnsXPoint, _startDrawY, endEnsXPoint, _startDrawY + _scrollAreaHeight)
        End Using

    End Sub

    ''' <summary>
    ''' 終端アンサンブルのX座標を計算する (2016.12.06)
    ''' </summary>
    ''' <param name="endEns">終端アンサンブル</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CalcEndEnsembleXPoint(ByVal endEns As Integer, ByRef endXPoint As Integer) As Boolean

        ' Non-reversed, the line sits at X-1, clamped to _startDrawX+3.._endDrawX; reversed, it
        ' sits at X+3, clamped to _startDrawX.._endDrawX-3. E.g. X 200 gives 199, or 203 when
        ' reversed.
        Dim moveX As Integer = 2
        ' The reversed layout applies only when both CheckBox_LRReverse and
        ' RadioButton_ConterX_Kyori are checked.
        Dim isHDReverse = (_MainForm.CheckBox_LRReverse.Checked AndAlso _MainForm.RadioButton_ConterX_Kyori.Checked)
        Dim info As VectorLocationInfoClass = Nothing
        Dim targetEndX As Integer = 0
        Dim minX As Single = 0
        Dim maxX As Single = 0


        If Not isHDReverse Then
            info = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) p.EnsNo = endEns)
            If info Is Nothing Then Return False
            targetEndX = info.X - moveX + 1
            minX = _startDrawX + moveX + 1
            maxX = _endDrawX
        Else
            info = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) p.EnsNo = endEns)
            If info Is Nothing Then Return False
            targetEndX = info.X + moveX + 1
            minX = _startDrawX
            maxX = _endDrawX - moveX - 1
        End If


        ' The lower clamp runs first and the upper second, so the upper bound wins if the range is
        ' inverted.
        If targetEndX < minX Then targetEndX = minX
        If maxX < targetEndX Then targetEndX = maxX
        ' endXPoint is a ByRef Integer; DrawEndEnsembleLine passes a Single, which VB copies in
        ' and back out with conversion.
        endXPoint = targetEndX

        Return True
    End Function
    ''' <summary>
    ''' Derives the plot rectangle from the client size and axis label font sizes. E.g. client
    ''' 600x300 with XScaleLabelFontSize 10 and YTitleLabelFontSize 12 gives top offset 40, axis
    ''' line Y 250, left edge 87 and right edge 545, so width 453, height 209, _startDrawX 90,
    ''' _startDrawY 41, _endDrawX 543 and _endDrawY 249.
    ''' </summary>
    Private Sub CalcDrawArea()
        '左下の余白
        Dim leftBLeftMargin As Integer = Pblc.ConterInfo.XScaleLabelFontSize + 30

        Dim xAxiasY As Integer = ClientSize.Height() - 50
        Dim yAxiasX As Integer = Pblc.ConterInfo.YTitleLabelFontSize + 75

        Dim leftRRightMargin As Integer = ClientSize.Width() - 55

        _scrollAreaWidth = (leftRRightMargin - yAxiasX) - NUMBER_ENSEMBLELINE_WIDTH - 1
        _scrollAreaHeight = (xAxiasY - leftBLeftMargin) - 1

        '描画サイズ
        _startDrawX = CType((yAxiasX + (NUMBER_ENSEMBLELINE_WIDTH / 2) + 1), Integer)
        _startDrawY = leftBLeftMargin + 1
        _endDrawX = CType((leftRRightMargin - (NUMBER_ENSEMBLELINE_WIDTH / 2)), Integer)
        _endDrawY = xAxiasY - 1

        'アンサンブルの一目盛あたりの幅を算出
        _ensTick = CType((leftRRightMargin - yAxiasX) / Pblc.TotalEnsNum, Single)
    End Sub

    ''' <summary>
    ''' Maps a cursor X to an ensemble number. Left of all points gives the leftmost point's
    ''' ensemble and right of all gives the rightmost; otherwise it is the first point whose span
    ''' X..X+Width holds x, or X-Width..X when the flip box is checked. E.g. with points at X 100
    ''' and 110, Width 10, x 105 matches the point at 100.
    ''' </summary>
    Private Function GetEns(ByVal x As Integer) As Integer
        Dim resEns As VectorLocationInfoClass = Nothing
        Dim minX As Integer = Pblc.TSVectorLocationInfoLists.Min(Function(p As VectorLocationInfoClass) p.X)
        Dim maxX As Integer = Pblc.TSVectorLocationInfoLists.Max(Function(p As VectorLocationInfoClass) p.X)

        '最小値より以下なら最小アンサンブル、最大値より上回っていたら最大アンサンブルを代入
        Select Case True
            Case x < minX
                resEns = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) p.X = minX)
            Case maxX < x
                resEns = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) p.X = maxX)
            Case Else
                If Not DrawTSVector.CheckBox_2ndFlowFlip.Checked Then
                    resEns = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) (p.X <= x) AndAlso (x <= p.X + p.Width))
                Else
                    resEns = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) (p.X - p.Width <= x) AndAlso (x <= p.X))
                End If
                ' Returning Nothing from an Integer function yields 0, which the caller treats as
                ' a miss.
                If resEns Is Nothing Then Return Nothing
        End Select

        Return resEns.EnsNo

    End Function
    ''' <summary>
    ''' 終端マーカーバー用アンサンブル計算 (2019.09.23)
    ''' </summary>
    ''' <param name="x">X座標</param>
    ''' <returns>ENS番号</returns>
    ''' <remarks></remarks>
    Private Function GetEnsEndBar(ByVal x As Integer) As Integer
        ' Works like GetEns with the span sides swapped, so within an overlap it snaps to the
        ' point on the other side: with points at X 100 and 110, Width 10, x 105 matches the point
        ' at 110, where GetEns gives 100.
        Dim resEns As VectorLocationInfoClass = Nothing

        Dim minX As Integer = Pblc.TSVectorLocationInfoLists.Min(Function(p As VectorLocationInfoClass) p.X)
        Dim maxX As Integer = Pblc.TSVectorLocationInfoLists.Max(Function(p As VectorLocationInfoClass) p.X)

        '最小値より以下なら最小アンサンブル、最大値より上回っていたら最大アンサンブルを代入
        Select Case True
            Case x < minX
                resEns = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) p.X = minX)
            Case maxX < x
                resEns = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) p.X = maxX)
            Case Else
                If Not DrawTSVector.CheckBox_2ndFlowFlip.Checked Then
                    resEns = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) (p.X - p.Width <= x) AndAlso (x <= p.X))
                Else
                    resEns = Pblc.TSVectorLocationInfoLists.Find(Function(p As VectorLocationInfoClass) (p.X <= x) AndAlso (x <= p.X + p.Width))
                End If

                If resEns Is Nothing Then Return Nothing
        End Select

        Return resEns.EnsNo

    End Function
    Private Sub ViewForm_MouseDoubleClick(sender As Object, e As MouseEventArgs)
        ' The flag is set only for the length of the Show call, so the config form must read it
        ' while it is being shown.
        _mdlClicAction.frgConfig = "TSVECTOR"
        cfgConterDraw.Show()
        _mdlClicAction.frgConfig = Nothing
    End Sub
End Class
