''' <summary>
''' A see-through form that sits over the velocity chart of Noise_removal, draws an orange vertical
''' bar at the selected value and lets the user drag that bar to change the value. Mouse input
''' arrives through an owned, nearly invisible borderless form (_viewForm) stacked over this one.
''' CalcDrawArea maps the chart's plot rectangle to pixel bounds and a pixels-per-unit tick
''' (_scrollTick), and the mouse handlers and DrawScrollPicture use these to convert between X and
''' value. During a drag the value is written to TrackBar_MaxVel and TextBox_MaxVel. Otherwise each
''' redraw reads the value back from TextBox_MaxVel. On Shown the overlay is placed, the area is
''' computed, the bar is drawn and then the overlay is shown.
''' </summary>
Public Class SelectBarVelFilterForm

    ' 定数
    Const NUMBER_ENSEMBLELINE_WIDTH As Integer = 4      ' スクロールバーの太さ(Pixel)

    ' 変数(publicで外部から参照)
    Public Property MaximumValue As Integer = 100       ' 最大値
    ''' <summary>
    ''' In VB the auto-property's backing field is _SelectValue, and because names are
    ''' case-insensitive, every _selectValue in this class reads and writes this property's storage
    ''' directly.
    ''' </summary>
    Public Property SelectValue As Integer = 0     ' 選択値(画面の中央とバーが合う値)

    ' 変数
    Dim _viewForm As New Form
    ''' <summary>
    ''' Rebuilt on every redraw, and the previous instance is disposed first so that GDI handles do
    ''' not pile up.
    ''' </summary>
    Private _scrollBitmap As Bitmap = Nothing
    ''' <summary>
    ''' Set on mouse-down only when the press lands on the bar, and cleared on mouse-up. While it is
    ''' set, the value follows the mouse instead of the text box.
    ''' </summary>
    Private _isDragingSelect As Boolean = False     ' 選択バードラック中

    ''' <summary>
    ''' Plot width and height in pixels, taken from the chart rectangle by CalcDrawArea; the width
    ''' is the span that maps to 0..Max_.
    ''' </summary>
    Dim _scrollAreaWidth As Integer = 0
    Dim _scrollAreaHeight As Integer = 0

    ''' <summary>
    ''' Pixel bounds of the area where the bar can be drawn and dragged; both Start X and End Y are
    ''' offset inward from the chart rectangle.
    ''' </summary>
    Private _startDrawX As Integer = 0
    Private _startDrawY As Integer = 0
    Private _endDrawX As Integer = 0
    Private _endDrawY As Integer = 0
    ''' <summary>
    ''' Pixels per value unit, equal to _scrollAreaWidth / Max_, recomputed before each use so that
    ''' it follows resizes and data changes.
    ''' </summary>
    Private _scrollTick As Single = 0.0

    Public Sub New()
        InitializeComponent()

        ' Double-buffered user painting avoids flicker when the bar is redrawn on every mouse
        ' move.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' 透明フォームの設定
        _viewForm.ShowInTaskbar = False
        _viewForm.FormBorderStyle = FormBorderStyle.None
        ' Opacity 0.1 leaves the chart visible through the overlay while the overlay still
        ' receives mouse clicks that would otherwise fall through this form's transparent pixels.
        _viewForm.Opacity = 0.1
        AddHandler _viewForm.MouseDown, AddressOf ViewForm_MouseDown
        AddHandler _viewForm.MouseMove, AddressOf ViewForm_MouseMove
        AddHandler _viewForm.MouseUp, AddressOf ViewForm_MouseUp

        TransparentPictureBox_Scroll.Location = New Point(0, 0)
        TransparentPictureBox_Scroll.Size = ClientSize

        ' As an owned form the overlay stays above this form and is minimized and closed along
        ' with it.
        _viewForm.Owner = Me
    End Sub

    Private Sub EnsembleScrollForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' 背景色を透過色にする
        TransparencyKey = BackColor
    End Sub

    ''' <summary>
    ''' The overlay is closed only if it is visible, because once hidden with this form there is
    ''' nothing to clean up here.
    ''' </summary>
    Private Sub EnsembleScrollForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If _viewForm.Visible Then
            _viewForm.Close()
        End If

    End Sub

    Private Sub EnsembleScrollForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' フォーム位置修正
            _viewForm.Location = Me.Location
            ' The overlay covers the whole window, frame included, so its mouse coordinates are
            ' taken in the same space as the drawing area.
            _viewForm.Size = Me.Size

            CalcDrawArea()
            DrawScrollPicture(True)

            ' 透明フォーム表示処理後、改めて本フォームアクティブ
            _viewForm.Show()
            Activate()

        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 本フォームの移動に追従して透明なフォームも動かす
    ''' </summary>
    Private Sub EnsembleScrollForm_Move(sender As Object, e As EventArgs) Handles Me.Move

        ' 透明フォーム追従
        _viewForm.Location = Me.Location

    End Sub

    ''' <summary>
    ''' Mirrors this form's visibility onto the overlay. Each branch checks the overlay's current
    ''' state, so repeated events do not Show or Hide it twice.
    ''' </summary>
    Private Sub EnsembleScrollForm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' 本フォームの表示非表示に従って透明フォームも非表示にする
        If Not Me.Visible AndAlso _viewForm.Visible Then
            _viewForm.Hide()

        ElseIf Me.Visible AndAlso Not _viewForm.Visible Then
            _viewForm.Show()

        End If

    End Sub

    ''' <summary>
    ''' Keeps overlay size and picture box size in step with the window, then recomputes the bounds
    ''' so that the bar stays aligned with the chart.
    ''' </summary>
    Private Sub EnsembleScrollForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' 透明フォームのサイズ修正
        _viewForm.Size = Me.Size

        ' フォームのサイズにscrollPictureboxを合わせる
        TransparentPictureBox_Scroll.Size = Me.ClientSize

        ' 描画エリアの再計算
        CalcDrawArea()

        ' スクロールピクチャ描画
        DrawScrollPicture(True)

    End Sub

    Private Sub ViewForm_MouseMove(sender As Object, e As MouseEventArgs)

        ' スクロールピクチャクリック処理
        MouseMoveConterPicturebox(e.X, e.Y)

        ' This pushes the mouse-derived value into the partner controls. The next idle redraw
        ' reads the same value back from the text box, so the bar does not jump when the drag
        ' ends.
        If _isDragingSelect Then
            ' スクロールバーがドラック中の場合は選択値を反映
            Noise_removal.TrackBar_MaxVel.Value = _selectValue
            Noise_removal.TextBox_MaxVel.Text = _selectValue.ToString()

        End If

    End Sub

    Private Sub ViewForm_MouseDown(sender As Object, e As MouseEventArgs)

        ' Only the left button can grab the bar; other buttons leave the drag state as it was.
        If e.Button = MouseButtons.Left Then
            MouseDownConterPicturebox(e.X, e.Y)
        End If

    End Sub

    Private Sub ViewForm_MouseUp(sender As Object, e As MouseEventArgs)
        Try
            ' スクロール範囲を超えた状態でマウスアップした場合にも
            ' スクロールバーのドラックを終えるようにする
            _isDragingSelect = False
            _viewForm.Cursor = Cursors.Default

        Catch ex As Exception

            MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_COMMON, Environment.NewLine, ex.Message))

        End Try

    End Sub

    ''' <summary>
    ''' 再描画
    ''' </summary>
    Public Sub RedrawForm()
        DrawScrollPicture(False)

    End Sub

    ''' <summary>
    ''' スクロールピクチャーボックスのマウス移動処理
    ''' </summary>
    ''' <param name="xPoint"></param>
    ''' <param name="yPoint"></param>
    Private Sub MouseMoveConterPicturebox(xPoint As Integer, yPoint As Integer)

        ' The comparison against True makes the first branch run only while a drag is in progress.
        Dim ret As Boolean = True
        Try
            _scrollTick =
                ((_scrollAreaWidth) / Pblc.finalData.Max_)
            If ret = _isDragingSelect Then
                ' ドラック中の場合
                '
                ' ドラック中でマウスカーソルが描画範囲を超えてる場合は何もしない
                If xPoint < _startDrawX OrElse _endDrawX < xPoint Then
                    ' A drag outside the horizontal bounds is ignored, which leaves the value at
                    ' the last position inside the range rather than clamping it.
                    Exit Sub
                End If


                ' マウスクリック位置をアンサンブル数に逆変換して選択中のアンサンブル値を求める
                _selectValue =
                    ((xPoint - _startDrawX) / _scrollTick)
                ' 選択中のアンサンブルバーを描画
                DrawScrollPicture(False)
            Else
                ' ドラック中でない場合
                '
                ' カーソルが描画エリア外であればカーソルの形状を変えない
                If yPoint < _startDrawY OrElse _startDrawY + _scrollAreaHeight < yPoint Then
                    Exit Sub
                End If

                ' 描画範囲内であればカーソルの位置が現在選択中のアンサンブルバの位置にあるか判定
                '　　カーソル位置のX座標がスクロールバーを掴める位置にある場合は、カーソルの形状を
                '   手の指マークに変える
                Dim barPosiX As Single =
                    _startDrawX + _scrollTick * (_selectValue)

                ' The hover zone runs from the bar position to 4 px to its right; inside it the
                ' hand cursor signals that the bar can be grabbed.
                If barPosiX <= xPoint AndAlso xPoint <= (barPosiX + NUMBER_ENSEMBLELINE_WIDTH) Then

                    _viewForm.Cursor = Cursors.Hand

                Else
                    If Not _isDragingSelect Then
                        _viewForm.Cursor = Cursors.Default
                    End If

                End If
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_COMMON, Environment.NewLine, ex.Message))

        End Try

    End Sub

    ''' <summary>
    ''' スクロールピクチャーボックスのマウスダウン処理
    ''' </summary>
    ''' <param name="xPoint"></param>
    ''' <param name="yPoint"></param>
    Private Sub MouseDownConterPicturebox(xPoint As Integer, yPoint As Integer)
        Try
            _scrollTick =
                ((_scrollAreaWidth) / Pblc.finalData.Max_)
            ' 描画エリアより上 または 描画エリアより下の場合は処理は行わない
            If yPoint < _startDrawY OrElse _endDrawY < yPoint Then
                Exit Sub
            End If

            '　　カーソル位置のX座標がスクロールバーを掴める位置にある場合は、掴んでいる状態にする
            Dim barPosiX As Single =
                    _startDrawX + _scrollTick * (_selectValue)

            ' The grab zone is the hover zone widened by 1 px on each side (barPosiX-1 to
            ' barPosiX+5) to make the thin bar easier to hit.
            If xPoint <= (barPosiX + NUMBER_ENSEMBLELINE_WIDTH + 1) _
            AndAlso barPosiX <= xPoint + 1 Then

                _isDragingSelect = True
            Else
                _isDragingSelect = False
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_COMMON, Environment.NewLine, ex.Message))

        End Try

    End Sub

    Private Sub InitializeScrollPicture()

        ' The bitmap is replaced with a blank one only when ensemble data exists, which clears the
        ' bar from the picture box.
        If 0 < Pblc.TotalEnsNum Then

            If _scrollBitmap IsNot Nothing Then
                _scrollBitmap.Dispose()
                _scrollBitmap = Nothing
            End If

            _scrollBitmap = New Bitmap(TransparentPictureBox_Scroll.ClientSize.Width,
                                       TransparentPictureBox_Scroll.ClientSize.Height)
            'BitMapを透過色にする
            _scrollBitmap.MakeTransparent(SystemColors.Control)
            ' スクロールピクチャーのイメージを空白BitMapで初期化
            TransparentPictureBox_Scroll.Image = _scrollBitmap
            TransparentPictureBox_Scroll.Update()
        End If


    End Sub

    ''' <summary>
    ''' スクロールピクチャー描画処理
    ''' </summary>
    Private Sub DrawScrollPicture(isResize As Boolean)
        _scrollTick =
               (_scrollAreaWidth) / Pblc.finalData.Max_

        ' With no ensembles the old image is left as it is, and the bar is drawn only when Max_ is
        ' positive, which also keeps the tick finite.
        If 0 < Pblc.TotalEnsNum Then
            If _scrollBitmap IsNot Nothing Then
                _scrollBitmap.Dispose()
                _scrollBitmap = Nothing
            End If
            _scrollBitmap = New Bitmap(TransparentPictureBox_Scroll.ClientSize.Width,
                                       TransparentPictureBox_Scroll.ClientSize.Height)

            'BitMapを透過色にする
            _scrollBitmap.MakeTransparent(SystemColors.Control)
            ' Outside a drag, each redraw takes the value from the max-velocity text box, so the bar
            ' follows that text, which must convert to an integer.
            If Not _isDragingSelect Then _selectValue = Noise_removal.TextBox_MaxVel.Text

            ' ===============================================================
            '                    スクロールバー描画処理
            ' ===============================================================
            Dim barPosiX As Single
            If 0 < Pblc.finalData.Max_ Then

                Using drawGrapPic As Graphics = Graphics.FromImage(_scrollBitmap)

                    ' いったんクリア
                    drawGrapPic.Clear(SystemColors.Control)


                    ' 描画対象のスクロールバーの位置を求める
                    '  = 描画領域の開始X座標 + 1単位の幅 * 選択値
                    barPosiX = _startDrawX + _scrollTick * (_selectValue)

                    ' スクロールバーのペン設定
                    Using overallvelPen As Pen = New Pen(Brushes.Orange, NUMBER_ENSEMBLELINE_WIDTH)

                    'スクロールバー描画
                    drawGrapPic.DrawLine(overallvelPen,
                                         barPosiX, _startDrawY, barPosiX, _endDrawY)
                    End Using

                End Using
            End If

            ' スクロールピクチャのイメージの再構築
            TransparentPictureBox_Scroll.Image = _scrollBitmap
            TransparentPictureBox_Scroll.Update()
        End If

    End Sub

    ''' <summary>
    ''' 描画エリアを再計算
    ''' </summary>
    Private Sub CalcDrawArea()

        '  グラフペインのチャートエリアの座標を取得
        Dim rect As RectangleF =
            Noise_removal.ZedGraph_VelMag.GraphPane.Chart.Rect

        ' Coordinates are converted from float to Integer. Bottom gains 1 px here, and _endDrawY
        ' later takes it away again.
        Dim chartAreaTopY As Integer = rect.Top
        Dim chartAreaBotY As Integer = rect.Bottom + 1
        Dim chartAreaLeftX As Integer = rect.Left
        Dim chartAreaRightX As Integer = rect.Right - 4

        ' チャートエリアの描画範囲を計算
        '   描画領域の横幅 = チャート領域の横幅 - (スクロールバー幅÷2)
        '   描画領域の縦幅 = チャート領域の縦幅
        _scrollAreaWidth = rect.Width - 4 - 1
        _scrollAreaHeight = rect.Height

        '   描画領域の開始X座標 = チャート領域左座標 + (スクロールバー幅÷2) + Y軸描画幅
        '   描画領域の開始Y座標 = チャートエリア上座標 + Y軸目盛り幅
        '   描画領域の終端X座標 = チャートエリア右座標 - (スクロールバー幅÷2) - Y軸目盛り幅
        '   描画領域の終端Y座標 = チャートエリア下座標
        _startDrawX = chartAreaLeftX + (NUMBER_ENSEMBLELINE_WIDTH / 2) + 1
        _startDrawY = chartAreaTopY + 1
        _endDrawX = chartAreaRightX - (NUMBER_ENSEMBLELINE_WIDTH / 2)
        _endDrawY = chartAreaBotY - 1

        ' チャートエリア描画幅と総アンサンブル数に応じて1ＵＧを基点に
        ' チャートエリア1つ分の描画幅を計算
        _scrollTick =
               (_scrollAreaWidth) / Pblc.finalData.Max_


    End Sub
End Class
