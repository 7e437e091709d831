' Draws two draggable selection lines, a violet vertical one for the ensemble position and a blue
' horizontal one for a depth row, on a bitmap laid over the FLUX float graph picture box on
' DrawFloatGraph, and turns drags of those lines back into values in that form's text boxes and
' scroll bars. Mouse input arrives through _viewForm, a borderless, nearly transparent owned form
' that this form keeps at its own location, size and visibility. CalcDrawArea must run before
' DrawVgraphXjikuScrollBar, because the pixel scales _scrollXTick and _scrollYTick are derived
' from the plot rectangle it stores; Shown and Resize call them in that order. A left press near a
' line sets one drag flag, each move while a flag is set maps the pointer to an ensemble or depth
' row, writes it out and redraws, and a release clears both flags.
Imports System.IO
Public Class SelectBarFloatGraphForm

    ''' <summary>
    ''' _maxTracking and _minTracking hold the last and first entries of the distance array built in
    ''' DrawVgraphXjikuScrollBar; _totalTracking is the distance span that the plot width is divided
    ''' by to get _scrollXTick.
    ''' </summary>
    Private _maxTracking As Single
    Private _minTracking As Single
    Private _totalTracking As Single
    'EnsembleYForm のYjiku用
    Private _selectStartValue As Integer = 0
    Private _selectEndValue As Integer = 100


    ''' <summary>
    ''' Pen width of both selection lines, also added into the pixel tolerance when the mouse code
    ''' hit-tests them.
    ''' </summary>
    Private Const NUMBER_ENSEMBLELINE_WIDTH As Integer = 4


    '選択用選択バーの座標情報
    '水平軸
    Public Property MaximumXValue As Integer
        Get
            Return _MaximumXValue
        End Get
        Set(value As Integer)
            _MaximumXValue = value
        End Set
    End Property


    '垂直軸
    Public Property MaximumYValue As Integer
        Get
            Return _MaximumYValue
        End Get
        Set(value As Integer)
            _MaximumYValue = value
        End Set
    End Property
    Private _MaximumXValue As Integer = 100
    Private _MaximumYValue As Integer = 100
    '現在選択している値を保持
    Public preMouseX As Integer
    '基準のvalue
    Public Property SelectEns As Integer
        Get
            Return _selectXjikuValue
        End Get
        Set(value As Integer)
            _selectXjikuValue = value
        End Set
    End Property
    Public Property SelectYjikuValue As Integer
        Get
            Return _selectYjikuValue
        End Get
        Set(value As Integer)
            _selectYjikuValue = value
        End Set
    End Property
    ''' <summary>
    ''' _selectXjikuValue is the ensemble index for the vertical line and _selectYjikuValue the
    ''' depth-row index for the horizontal line; both are reloaded from DrawFloatGraph's controls on
    ''' each redraw, so values set through the properties last only until then.
    ''' </summary>
    Private _selectXjikuValue As Integer = 0
    Private _selectYjikuValue As Integer = 0


    ''' <summary>
    ''' The view form is a separate top-level form laid over this one, so the mouse handlers are
    ''' attached to it; its client coordinates are compared directly with the plot coordinates
    ''' computed for this form.
    ''' </summary>
    Public _viewForm As New System.Windows.Forms.Form
    ''' <summary>
    ''' Owned by this form: every replacement disposes the previous bitmap, either before or after
    ''' the new one is assigned to the back layer.
    ''' </summary>
    Private _scrollBitmap As Bitmap = Nothing
    ''' <summary>
    ''' Set by MouseDownConterPicturebox and cleared on MouseUp; a single press sets at most one of
    ''' them.
    ''' </summary>
    Private _isDragingXjikuSelect As Boolean = False
    Private _isDragingYjikuSelect As Boolean = False
    '現在select版の描画エリア幅
    Private _scrollAreaWidth As Integer = 0
    ''' <summary>
    ''' Pixel size of the plot; the start and end draw fields below are its edges shifted 3 px, all
    ''' set by CalcDrawArea.
    ''' </summary>
    Private _scrollAreaHeight As Integer = 0
    Private _startDrawX As Integer = 0
    Private _startDrawY As Integer = 0
    Private _endDrawX As Integer = 0
    Private _endDrawY As Integer = 0
    '経度軸のセレクトバーの目盛り
    Private _scrollXTick As Single = 0
    '垂直軸のセレクトバーの目盛り
    Private _scrollYTick As Single = 0
    Private _locationLists() As List(Of ConterLocationInfoClass)
    ''' <summary>
    ''' When either of these is set and the pointer is over no cell, DisplayTooltip returns without
    ''' clearing the current tooltip.
    ''' </summary>
    Private _isDragingEnsembleStart As Boolean = False
    Private _isDragingEnsembleEnd As Boolean = False

    ''' <summary>
    ''' Sets up double-buffered user painting for this form, then configures the view form and
    ''' routes its mouse events to the handlers in this class.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()


        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)


        ' この呼び出しの後で初期化を追加します。


        _viewForm.ShowInTaskbar = False
        _viewForm.FormBorderStyle = FormBorderStyle.None
        ' At 0.1 opacity the view form is almost invisible but still receives mouse clicks, so the
        ' lines drawn on this form show through while input goes to the view form.
        _viewForm.Opacity = 0.1
        ' ビューフォームのマウスイベント
        AddHandler _viewForm.MouseDown, AddressOf ViewForm_MouseDown
        AddHandler _viewForm.MouseMove, AddressOf ViewForm_MouseMove
        AddHandler _viewForm.MouseUp, AddressOf ViewForm_MouseUp
        AddHandler _viewForm.DoubleClick, AddressOf ViewForm_DoubleClick

        ' 選択バーの背景に表示する画像と同じ大きさにする
        Me.TransparentSelectBar_backlayer.Location = New System.Drawing.Point(0, 0)
        Me.TransparentSelectBar_backlayer.Size = Me.ClientSize

        ' The picture output menu is attached only when fragLisence is true; otherwise
        ' right-clicking the view form shows no menu.
        If fragLisence = True Then     ' ライセンス確認
            _viewForm.ContextMenuStrip = Me.ContextMenuStrip_Output
        End If
        ' Making this form the owner keeps the view form above it, and the view form is minimized
        ' and closed along with it.
        _viewForm.Owner = Me
    End Sub

    Private Sub EnsembleScrollForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Every pixel of the back color becomes see-through, so the graph underneath stays visible
        ' around the lines.
        Me.TransparencyKey = Me.BackColor
        Me.ToolStripMenuItem_OutputPicture.Text = My.Resources.ToolStripMenuItem_OutputPicture
        Me.ToolStripMenuItem_CopyPicture.Text = My.Resources.ToolStripMenuItem_CopyPicture
    End Sub
    Private Sub EnsembleScrollForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If (Me._viewForm.Visible = True) Then
            Me._viewForm.Close()
        End If

    End Sub


    ''' <summary>
    ''' The view form is placed over this form and the plot rectangle is measured before the first
    ''' draw, since the tick scales depend on it; Activate returns focus to this form after the view
    ''' form is shown. Errors are logged, not shown.
    ''' </summary>
    Private Sub EnsembleScrollForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            _viewForm.Location = Me.Location
            _viewForm.Size = Me.Size
            CalcDrawArea()
            DrawVgraphXjikuScrollBar(True)
            _viewForm.Show()
            Me.Activate()

        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the location is mirrored here; the size is mirrored in the Resize handler.
    ''' </summary>
    Private Sub EnsembleScrollForm_Move(sender As Object, e As EventArgs) Handles Me.Move
        _viewForm.Location = Me.Location
    End Sub

    ''' <summary>
    ''' Keeps the view form's visibility in step with this form, so a hidden overlay cannot still
    ''' catch clicks.
    ''' </summary>
    Private Sub EnsembleScrollForm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False AndAlso
                _viewForm.Visible = True Then
            _viewForm.Hide()
        ElseIf Me.Visible = True AndAlso
                _viewForm.Visible = False Then
            _viewForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Both overlays follow the new size, then the plot rectangle is recomputed and the lines
    ''' redrawn on a new bitmap, since the old one has the previous size.
    ''' </summary>
    Private Sub EnsembleScrollForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        _viewForm.Size = Me.Size
        TransparentSelectBar_backlayer.Size = Me.ClientSize


        CalcDrawArea()
        DrawVgraphXjikuScrollBar(True)
    End Sub

    ''' <summary>
    ''' The previous X is passed before it is updated, so the drag logic compares this event with
    ''' the last one.
    ''' </summary>
    Private Sub ViewForm_MouseMove(sender As Object, e As MouseEventArgs)
        MouseMoveConterPicturebox(e.X, e.Y, preMouseX)
        preMouseX = e.X
    End Sub
    ''' <summary>
    ''' Only the left button can start a drag.
    ''' </summary>
    Private Sub ViewForm_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MouseDownConterPicturebox(e.X, e.Y)
        End If
    End Sub
    ''' <summary>
    ''' Ends any drag; the selected values were already written during the moves, so nothing else is
    ''' committed here.
    ''' </summary>
    Private Sub ViewForm_MouseUp(sender As Object, e As MouseEventArgs)
        Try

            _isDragingXjikuSelect = False
            _isDragingYjikuSelect = False
            _viewForm.Cursor = Cursors.Default

        Catch ex As Exception
            MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_COMMON, System.Environment.NewLine, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Redraws both lines from DrawFloatGraph's current control values, passing True so the bitmap
    ''' is rebuilt at the current size.
    ''' </summary>
    Public Sub RedrawForm()
        DrawVgraphXjikuScrollBar(True)
    End Sub


    ''' <summary>
    ''' Handles each move over the view form in one of three modes: dragging the vertical line picks
    ''' an ensemble from Pblc.ConterLocationInfoLists(11), dragging the horizontal line picks a
    ''' depth row, and otherwise only the cursor shape changes. In each mode the pointer must lie
    ''' inside the plot's vertical range and within 10 px of its horizontal range, or the event ends
    ''' before the tooltip update. Exceptions are swallowed, so an unparsable text box value just
    ''' ends the move.
    ''' </summary>
    Private Sub MouseMoveConterPicturebox(xPoint As Integer, yPoint As Integer, preMouseX As Integer)

        ' isReverse affects only the hover branch below.
        Dim isReverse As Boolean = Pblc.ConterInfo.CanXAxisReverse  '  X軸の表示が逆方向かの判定
        Dim iv As Integer = xPoint
        Dim direction As Integer
        ' A move with no change in X counts as direction 2, the same as moving left: previous 120,
        ' current 120 gives 2.
        If iv > preMouseX Then
            direction = 1
        Else
            direction = 2
        End If

        Try

            ' Recomputed on each move from the width set by CalcDrawArea and the span set by the
            ' last redraw; a 500 px plot over a span of 250 gives 2 px per distance unit.
            _scrollXTick = _scrollAreaWidth / _totalTracking ' スクール１ユニットあたりのピクセル数 
            If _isDragingXjikuSelect = True Then
                If yPoint < _startDrawY OrElse yPoint > _endDrawY Then
                    Exit Sub
                End If
                ' The 10 px slack on each side lets the line be dragged onto the plot edges.
                If iv < _startDrawX - 10 OrElse iv > _endDrawX + 10 Then
                    Exit Sub
                End If

                ' 現在のアンサンブルも座標とドラッグ位置を検索
                ' ドラッグしたアンサンブル位置をセット
                Dim myList As List(Of ConterLocationInfoClass) = Pblc.ConterLocationInfoLists(11)
                Dim mylistClass As ConterLocationInfoClass = Nothing

                ' In these three modes the lookup depends on direction: moving right picks the
                ' cell whose span (X, X+Width] holds the pointer, otherwise the cell whose left
                ' edge lies within one width to the right of the pointer. For a cell at X=100,
                ' Width=10, a rightward pointer at 105 and a leftward pointer at 95 both select
                ' it.
                If DrawFloatGraph.Button_kubun.Checked Or DrawFloatGraph.Button_gaibu.Checked Or DrawFloatGraph.Button_kubun28ave.Checked Then
                    If direction = 1 Then
                        mylistClass = myList.Find(Function(T As ConterLocationInfoClass) T.X < iv AndAlso iv <= T.X + T.Width)
                    Else
                        mylistClass = myList.Find(Function(T As ConterLocationInfoClass) T.X - T.Width <= iv AndAlso iv < T.X)
                    End If
                Else
                    ' Other modes use a closed interval, so a pointer exactly on a shared edge
                    ' matches whichever cell comes first in the list.
                    mylistClass = myList.Find(Function(T As ConterLocationInfoClass) T.X <= iv AndAlso iv <= T.X + T.Width)
                End If


                ' Off every cell, the selection is reset only when the pointer is left of the
                ' plot, to 0 in the text box and 1 in the scroll bar; to the right the previous
                ' selection stays.
                If mylistClass Is Nothing Then
                    If (iv < _startDrawX) Then
                        _selectXjikuValue = 0
                        DrawFloatGraph.TextBox_Ens.Text = 0
                        DrawFloatGraph.HScrollBar1.Value = 1
                        DrawVgraphXjikuScrollBar(False)
                    End If
                    Exit Sub
                End If

                ' In the three modes the ensemble number goes to TextBox_Ens for either direction;
                ' otherwise it drives HScrollBar1, which is what DrawVgraphXjikuScrollBar reads
                ' back in those other modes.
                _selectXjikuValue = mylistClass.EnsNo
                If DrawFloatGraph.Button_kubun.Checked Or DrawFloatGraph.Button_gaibu.Checked Or DrawFloatGraph.Button_kubun28ave.Checked Then
                    If direction = 1 Then
                        DrawFloatGraph.TextBox_Ens.Text = _selectXjikuValue
                    ElseIf direction = 2 Then
                        DrawFloatGraph.TextBox_Ens.Text = _selectXjikuValue
                    End If
                Else
                    DrawFloatGraph.HScrollBar1.Value = _selectXjikuValue
                End If

                ' Redrawing without a resize keeps the old bitmap until the new one is shown.
                DrawVgraphXjikuScrollBar(False)

            ElseIf _isDragingYjikuSelect = True Then
                If yPoint < _startDrawY OrElse yPoint > _endDrawY Then
                    Exit Sub
                End If
                If iv < _startDrawX - 10 OrElse iv > _endDrawX + 10 Then
                    Exit Sub
                End If

                ' The rows come from one of two sources chosen by the text-mode check box; column
                ' 1 is used as a row's upper depth and column 2 as its lower depth.
                Dim dataArray(,) As Single = Nothing
                If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                    dataArray = GetWaterDepthData()
                Else
                    dataArray = GetWaterDepthDataTextMode()
                End If

                ' TextBox3 sets how many rows are searched.
                Dim Num_map As Integer = DrawFloatGraph.TextBox3.Text
                ' For example, 20 px per meter gives 0.05 m per pixel, so a pointer 100 px below
                ' _startDrawY reads as 5 m.
                Dim meterPerPixel As Single = 1 / _scrollYTick ' == スクロール１ユニットあたりのメートル数 
                Dim my_syokutei As Single

                my_syokutei = (yPoint - _startDrawY) * meterPerPixel


                Dim selectNum As Integer
                ' The first row whose closed range holds the depth wins, so a depth on a shared
                ' boundary selects the upper row. If no row matches, selectNum keeps its default 0
                ' and 0 is written to both controls.
                For i = 1 To Num_map
                    If my_syokutei >= dataArray(i, 1) And my_syokutei <= dataArray(i, 2) Then
                        selectNum = i
                        Exit For
                    End If
                Next


                DrawFloatGraph.VScrollBar1.Value = selectNum  '  FLOOR(0への代替策)

                DrawFloatGraph.TextBox4.Text = selectNum

                DrawVgraphXjikuScrollBar(False)

            Else
                ' Neither line is being dragged: decide whether the pointer is close enough to a
                ' line to show the hand cursor.
                If yPoint < _startDrawY OrElse yPoint > _endDrawY Then
                    Exit Sub
                End If
                If iv < _startDrawX - 10 OrElse iv > _endDrawX + 10 Then
                    Exit Sub
                End If

                Dim dist() As Single = Nothing

                Dim pointKyori As Single

                ' This read is replaced below in both branches by a distance taken from the dist
                ' array.
                pointKyori = CSng(DrawFloatGraph.TextBox_kyori.Text)

                Dim drawPointDistance As Single = CSng(DrawFloatGraph.TextBox_Ens.Text)

                If DrawFloatGraph.Button_kubun.Checked = True Or DrawFloatGraph.Button_kubun28ave.Checked = True Or DrawFloatGraph.Button_gaibu.Checked = True Then    ' 選択した水深区間別の水平面積平均流速

                    ' The distances are rebuilt from the odd-indexed entries of Xkyori_28, made
                    ' relative to its first entry, with dist(0) left at 0. Storing the division in
                    ' an Integer rounds it: an upper bound of 10 gives 4.5, stored as 4, so
                    ' dist(1) to dist(4) take indices 1, 3, 5 and 7.
                    Dim numEns As Integer = (UBound(Xkyori_28, 1) - 1) / 2

                    ReDim dist(numEns)
                    For j = 0 To numEns - 1
                        dist(j + 1) = Xkyori_28(j * 2 + 1) - Xkyori_28.First
                    Next

                    ' TextBox_Ens is the index here, the same entry the redraw reaches as
                    ' dist(_selectXjikuValue - 1), because the redraw adds 1 to this text in these
                    ' modes.
                    pointKyori = dist(drawPointDistance)
                Else
                    dist = _mdlCalcDischarge.ΣDistance2
                    pointKyori = dist(drawPointDistance)
                End If

                Dim dataArray(,) As Single = Nothing
                If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                    dataArray = GetWaterDepthData()
                Else
                    dataArray = GetWaterDepthDataTextMode()
                End If
                Dim Num_map As Integer = DrawFloatGraph.TextBox4.Text

                ' Pixel row of the horizontal line: the selected row's upper depth scaled by
                ' _scrollYTick, as in the redraw.
                Dim locateY As Single = (dataArray(Num_map, 1) * _scrollYTick) + _startDrawY


                ' Ｘ座標の検索（代表水深位置)
                Dim locateX As Single


                ' Unreversed, X within 9 px either side of the line counts; reversed, from 3 px
                ' left to 7 px right. Y counts from 3 px above to 7 px below, e.g. 97 to 107 for a
                ' line at 100. The two tests are ORed, so anywhere along either line's band shows
                ' the hand cursor.
                Dim isDataPoint As Boolean
                If (isReverse) Then
                    ' With a reversed X axis distances run leftwards from the plot's right edge.
                    locateX = _endDrawX - (pointKyori * _scrollXTick)
                    isDataPoint = (((iv <= (locateX + NUMBER_ENSEMBLELINE_WIDTH + 1 + 2) AndAlso
                                                    (iv + 1) >= (locateX - 2))) OrElse _
                                                    ((yPoint <= locateY + NUMBER_ENSEMBLELINE_WIDTH + 1 + 2) AndAlso
                                                    ((yPoint + 1) >= (locateY - 2))))
                Else
                    locateX = (pointKyori * _scrollXTick) + _startDrawX
                    isDataPoint = (((iv <= (locateX + NUMBER_ENSEMBLELINE_WIDTH + 1 + 4) AndAlso
                                                    iv >= (locateX - NUMBER_ENSEMBLELINE_WIDTH - 1 - 4))) OrElse _
                                                    ((yPoint <= locateY + NUMBER_ENSEMBLELINE_WIDTH + 1 + 2) AndAlso
                                                    ((yPoint + 1) >= (locateY - 2))))
                End If

                ' Over a line the tooltip is cleared, though DisplayTooltip below may set it again
                ' if a cell lies under the pointer.
                Select Case isDataPoint
                    Case True
                        _viewForm.Cursor = Cursors.Hand
                        ToolTip_Location.RemoveAll()
                    Case Else
                        If Me._isDragingXjikuSelect = True OrElse
                                Me._isDragingYjikuSelect = True Then
                        Else
                            _viewForm.Cursor = Cursors.Default
                        End If

                End Select
            End If

            ' Reached in all three modes unless an early Exit Sub fired.
            DisplayTooltip(iv, yPoint)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Decides which line a left press grabs. Both line positions are recomputed the way the hover
    ''' test does, then at most one drag flag and its cursor are set; a press outside both bands, or
    ''' outside the plot's vertical range, starts no drag. Errors are shown in a message box.
    ''' </summary>
    Private Sub MouseDownConterPicturebox(xPoint As Integer, yPoint As Integer)
        Dim isReverse As Boolean = Pblc.ConterInfo.CanXAxisReverse  '  X軸の表示が逆方向かの判定
        Try
            ' スクール１ユニットあたりのピクセル数 
            _scrollXTick = _scrollAreaWidth / _totalTracking
            If yPoint < _startDrawY OrElse yPoint > _endDrawY Then
                Exit Sub
            End If


            Dim dist() As Single = Nothing

            Dim pointKyori As Single

            pointKyori = CSng(DrawFloatGraph.TextBox_kyori.Text)
            Dim drawEndEns = CSng(DrawFloatGraph.TextBox_Ens.Text) + 1   '  始点/終点同じとき水平面積平均流速を描画されないため（原因不明）対策として +1する

            If DrawFloatGraph.Button_kubun.Checked = True Or DrawFloatGraph.Button_kubun28ave.Checked = True Or DrawFloatGraph.Button_gaibu.Checked = True Then    ' 選択した水深区間別の水平面積平均流速
                Dim numEns As Integer = (UBound(Xkyori_28, 1) - 1) / 2

                ReDim dist(numEns)
                For j = 0 To numEns - 1
                    dist(j + 1) = Xkyori_28(j * 2 + 1) - Xkyori_28.First
                Next

                ' Subtracting the 1 again gives the same dist index as the hover test and the
                ' redraw.
                pointKyori = dist(drawEndEns - 1)
            Else
                dist = _mdlCalcDischarge.ΣDistance2
                pointKyori = dist(drawEndEns - 1)
            End If

            ' マウスはX座標をクリック
            Dim locateX As Single = (pointKyori * _scrollXTick) + _startDrawX

            Dim dataArray(,) As Single = Nothing
            If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                dataArray = GetWaterDepthData()
            Else
                dataArray = GetWaterDepthDataTextMode()
            End If
            Dim Num_map As Integer = DrawFloatGraph.TextBox4.Text


            'マウスはY座標をクリック
            Dim locateY As Single = (dataArray(Num_map, 1) * _scrollYTick) + _startDrawY

            ' The horizontal band runs from 3 px above to 7 px below the line and ignores X, so a
            ' press anywhere across the plot at that height grabs it.
            Dim isYjikuPoint As Boolean = (((yPoint <= locateY + NUMBER_ENSEMBLELINE_WIDTH + 1 + 2) AndAlso
                                                  ((yPoint + 1) >= (locateY - 2))))
            Dim isXjikuPoint As Boolean
            If (isReverse) Then
                locateX = _endDrawX - (pointKyori * _scrollXTick)
                ' The vertical band runs from 5 px left to 9 px right of the line in both
                ' orientations; only locateX differs. For a line at 200, X from 195 to 209 hits.
                isXjikuPoint = (((xPoint <= locateX + NUMBER_ENSEMBLELINE_WIDTH + 1 + 4) AndAlso
                                (locateX - 5 <= xPoint)))
            Else
                locateX = (pointKyori * _scrollXTick) + _startDrawX
                isXjikuPoint = (((xPoint <= locateX + NUMBER_ENSEMBLELINE_WIDTH + 1 + 4) AndAlso
                                (locateX - 5 <= xPoint)))
            End If

            ' Select Case True takes the first matching case, so where both bands overlap the
            ' vertical line is grabbed.
            Select Case True
                Case isXjikuPoint
                    _isDragingXjikuSelect = True
                    _viewForm.Cursor = Cursors.NoMoveHoriz
                Case isYjikuPoint
                    _isDragingYjikuSelect = True
                    _viewForm.Cursor = Cursors.NoMoveVert
            End Select

        Catch ex As Exception
            MessageBox.Show(System.String.Format(My.Resources.TEXT_MESSAGE_ERROR_COMMON, System.Environment.NewLine, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the displayed bitmap with a blank one sized to the back layer; nothing happens
    ''' while TotalEnsNum is 0 or less.
    ''' </summary>
    Private Sub InitializeScrollPicture()
        If TotalEnsNum > 0 Then
            If _scrollBitmap IsNot Nothing Then
                _scrollBitmap.Dispose()
                _scrollBitmap = Nothing
            End If
            ' 床選択バーは常にアンサンブル選択バーの幅と高さを同じにする
            _scrollBitmap = New Bitmap(Me.TransparentSelectBar_backlayer.ClientSize.Width, Me.TransparentSelectBar_backlayer.ClientSize.Height)
            _scrollBitmap.MakeTransparent(SystemColors.Control)
            Me.TransparentSelectBar_backlayer.Image = _scrollBitmap
            Me.TransparentSelectBar_backlayer.Update()
        End If
    End Sub

    'Ｙ軸
    Public Sub DrawVgraphXjikuScrollBar(isResize As Boolean)

        'Yjiku用変数宣言
        Dim clentWidth = Me.TransparentSelectBar_backlayer.ClientSize
        ' Rebuilds the overlay image: resizes this form to the graph picture box, rebuilds the
        ' distance array and its span, sets the depth scale from the rows reaching the display
        ' depth, reads the selected ensemble and row back from DrawFloatGraph's controls and draws
        ' the two lines. It relies on the area size from CalcDrawArea; while TotalEnsNum is 0 or
        ' less the scales are still updated but nothing is drawn.
        Dim clentWidth2 = Me.ClientSize

        Dim pbSize = DrawFloatGraph.PictureBox_FLUXFloat.ClientSize
        '-------------------------------------------------------------------------
        Me.Size = New Size(pbSize)
        ' Assigning Size above raises Resize when the size changes, and that handler re-enters
        ' this method before this line runs; the back layer then gets clentWidth2, the client size
        ' read before the resize.
        Me.TransparentSelectBar_backlayer.Size = New Size(clentWidth2)


        ' scroll　bar の data
        Dim dist() As Single


        If DrawFloatGraph.Button_kubun.Checked = True Or DrawFloatGraph.Button_kubun28ave.Checked = True Or DrawFloatGraph.Button_gaibu.Checked = True Then    ' 選択した水深区間別の水平面積平均流速
            ' dist gets numEns + 2 slots and the bound check skips any odd index at or past the
            ' upper bound. With an upper bound of 10, numEns is 4, dist has slots 0 to 5, and the
            ' loop fills dist(1) to dist(5) from indices 1, 3, 5, 7 and 9.
            Dim numEns As Integer = (UBound(Xkyori_28, 1) - 1) / 2
            ReDim dist(numEns + 1)

            '区分28平均と外部収録船速版で表示域が移動する場合がある問題（例：64=>108）に対応
            For j = 0 To numEns
                If UBound(Xkyori_28, 1) > (j * 2 + 1) Then
                    dist(j + 1) = (Xkyori_28(j * 2 + 1) - Xkyori_28.First)

                End If

            Next


            _maxTracking = dist.Last
            _minTracking = dist(0)
            ' The span used for _scrollXTick is the whole Xkyori_28 range, including its last
            ' entry, not only the odd-indexed ones.
            _totalTracking = Xkyori_28.Last - Xkyori_28.First
        Else
            dist = _mdlCalcDischarge.ΣDistance2
            _maxTracking = dist.Last
            _minTracking = dist(0)
            ' Other modes use the span between the first and last of _mdlCalcDischarge's
            ' distances.
            _totalTracking = _maxTracking - _minTracking
        End If


        Dim chosouNum = _mdlCalcDischarge.waterFlux2.GetLength(1)
        Dim samplePointNum = Pblc.finalData.NumberCell

        ' >>> ADD 2021.06.24
        ' (B0283-B3-0630-09:水温塩分データから緯度経度情報の表示を追加)
        Dim dataArray(,) As Single = Nothing
        If _MainForm.CheckBox_TextModeSelect.Checked = False Then
            dataArray = GetWaterDepthData()
        Else
            dataArray = GetWaterDepthDataTextMode()
        End If
        Dim isReverse As Boolean = Pblc.ConterInfo.CanXAxisReverse  '  X軸の表示が逆方向かの判定
        ' >>> ADD 2021.07.15
        ' (B0283-B3-0708-05:アンサンブル絞込機能追加に伴う修正 )
        Dim autoDepth As Single
        Dim setDepth As Single
        If (Pblc.ConterInfo.CanAutoCalcMaxDepth = True) Then
            autoDepth = myFnc.GetDrawAreaMaxDepth(Pblc.DrawStartEns, Pblc.DrawEndEns)   ' 描画範囲内の最深部を検索
        Else
            autoDepth = Pblc.ConterInfo.DisplayMaxDepth    ' 設定からの固定値
        End If
        setDepth = autoDepth

        ' With a limit of 0 all NumberCell + addCEll rows set the scale; otherwise the count is
        ' cut at the first row whose lower depth exceeds the limit, keeping that row. Rows ending
        ' at 1, 2 and 3 with a limit of 2.5 give 3. If no row exceeds the limit, the full count
        ' stays.
        If setDepth = 0 Then
            samplePointNum = samplePointNum + _mdlCalcDischarge.addCEll
        Else


            samplePointNum = samplePointNum + _mdlCalcDischarge.addCEll
            For i = 1 To samplePointNum
                If dataArray(i, 2) > setDepth Then
                    samplePointNum = i
                    Exit For
                End If

            Next
        End If

        If _MainForm.CheckBox_TextModeSelect.Checked = False Then
            dataArray = GetWaterDepthData()
        Else
            dataArray = GetWaterDepthDataTextMode()
        End If

        'dataarray(9,2)である海底の高さから通常はY軸となるカウント数を求める。（#7629_20170919)
        _scrollXTick = _scrollAreaWidth / _totalTracking ' スクール１ユニットあたりのピクセル数 
        ' Pixels per depth unit, from the lower depth of the last counted row: a 400 px plot whose
        ' last row ends at 20 gives 20 px per unit.
        _scrollYTick = _scrollAreaHeight / dataArray(samplePointNum, 2) '#7629対応分


        'イメージをいったんリセットする条件変更
        If TotalEnsNum > 0 Then

            ' On resize the old bitmap is disposed at once since its size is stale; otherwise it
            ' is kept in oldBitmap and disposed only after the new image is assigned below, so a
            ' normal redraw never leaves the back layer showing a disposed image.
            If isResize = True Then
                If _scrollBitmap IsNot Nothing Then
                    _scrollBitmap.Dispose()
                    _scrollBitmap = Nothing
                End If
            End If
            ' 床選択バーは常にアンサンブル選択バーの幅と高さを同じにする
            Dim oldBitmap As Bitmap = _scrollBitmap
            _scrollBitmap = New Bitmap(Me.TransparentSelectBar_backlayer.ClientSize.Width, Me.TransparentSelectBar_backlayer.ClientSize.Height)
            _scrollBitmap.MakeTransparent(SystemColors.Control)

            ' マウスはX座標をクリック
            Dim locateX As Single
            ' If TextBox_Ens is empty this block is skipped and locateX stays 0, the bitmap's left
            ' edge.
            If (DrawFloatGraph.TextBox_Ens.Text) <> "" Then
                '区分別の時+1する
                If DrawFloatGraph.Button_kubun.Checked = True Or DrawFloatGraph.Button_kubun28ave.Checked = True Or DrawFloatGraph.Button_gaibu.Checked = True Then    ' 選択した水深区間別の水平面積平均流速
                    _selectXjikuValue = CInt(DrawFloatGraph.TextBox_Ens.Text) + 1   '区分別に選択されている時始点終点の時水平面積平均流速されない問題の対応
                Else
                    ' Outside the three modes the vertical line follows HScrollBar1, the control
                    ' the X drag writes to in those modes.
                    _selectXjikuValue = DrawFloatGraph.HScrollBar1.Value
                End If
                ' 選択バーの位置を初期化

                _selectYjikuValue = DrawFloatGraph.TextBox4.Text
                ' A scroll value of 0 pins the line to the plot's start edge, or its end edge when
                ' reversed. Any other value scales dist(value - 1) by _scrollXTick: with edges at
                ' 53 and 553, a tick of 2 and a distance of 100, the line sits at 253, or 353
                ' reversed.
                If DrawFloatGraph.HScrollBar1.Value <> 0 Then
                    If DrawFloatGraph.Button_kubun.Checked = True Or DrawFloatGraph.Button_kubun28ave.Checked = True Or DrawFloatGraph.Button_gaibu.Checked = True Then    ' 選択した水深区間別の水平面積平均流速
                        If (isReverse) Then
                            locateX = _endDrawX - (_scrollXTick * dist(_selectXjikuValue - 1))
                        Else
                            locateX = _startDrawX + (_scrollXTick * dist(_selectXjikuValue - 1))
                        End If
                    Else
                        If (isReverse) Then
                            locateX = _endDrawX - (_scrollXTick * dist(_selectXjikuValue - 1))
                        Else
                            locateX = _startDrawX + (_scrollXTick * dist(_selectXjikuValue - 1))
                        End If
                    End If
                Else
                    If (isReverse) Then
                        locateX = _endDrawX
                    Else
                        locateX = _startDrawX
                    End If

                End If
            End If

            'マウスはY座標をクリック
            Dim locateY As Single = _startDrawY + (_scrollYTick * dataArray(_selectYjikuValue, 1))

            ' The horizontal line is placed at the upper depth of the row read from TextBox4; both
            ' pens use NUMBER_ENSEMBLELINE_WIDTH, which the hit tests also add to their tolerance.
            Using g As Graphics = System.Drawing.Graphics.FromImage(_scrollBitmap)

                g.Clear(SystemColors.Control)
                Using pen1 As New System.Drawing.Pen(Brushes.Violet, NUMBER_ENSEMBLELINE_WIDTH)

                    ' The vertical line spans the plot's full height and the horizontal one its
                    ' full width.
                    g.DrawLine(pen1, locateX, _startDrawY, locateX, _endDrawY)
                End Using

                Using pen2 As New System.Drawing.Pen(Brushes.Blue, NUMBER_ENSEMBLELINE_WIDTH)
                    g.DrawLine(pen2, _startDrawX, locateY, _endDrawX, locateY)
                End Using

            End Using

            Me.TransparentSelectBar_backlayer.Image = _scrollBitmap
            If oldBitmap IsNot Nothing Then
                oldBitmap.Dispose()
            End If

            Me.Refresh()
            Me.Invalidate()
            Me.TransparentSelectBar_backlayer.Refresh()
            Me.TransparentSelectBar_backlayer.Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Measures the plot by letting classDrawFloatGraph lay out its graph for a temporary bitmap
    ''' the size of the picture box, then reading the corner points. The draw edges are those
    ''' corners shifted 3 px right and down, while the area size is the unshifted difference:
    ''' corners at 50 and 550 give an X range of 53 to 553 over 500 px. The Integer fields round
    ''' fractional corners.
    ''' </summary>
    Public Sub CalcDrawArea()
        Dim pic As PictureBox = Nothing

        pic = DrawFloatGraph.PictureBox_FLUXFloat
        Dim sampleImageWidth = pic.Width
        '-------------------------------------------
        Using img As Bitmap = New Bitmap(pic.Width, pic.Height)

            ' The bitmap only supplies a size; the layout result is read from
            ' classDrawFloatGraph's fields below.
            classDrawFloatGraph.CalcFLUXGraphMainLocation(img.Size)
        End Using

        Dim topY As Single = classDrawFloatGraph._FLUXgraph_RightTop.Y
        Dim bottomY As Single = classDrawFloatGraph._FLUXgraph_RightBottom.Y
        Dim leftX As Single = classDrawFloatGraph._FLUXgraph_LeftBottom.X
        Dim rightX As Single = classDrawFloatGraph._FLUXgraph_RightBottom.X
        Me._scrollAreaWidth = rightX - leftX
        Me._scrollAreaHeight = bottomY - topY
        Me._startDrawX = CDbl(leftX) + 2 + 1
        Me._startDrawY = topY + 3
        Me._endDrawX = rightX + 3
        Me._endDrawY = bottomY + 3

    End Sub

    ''' <summary>
    ''' Fills both pixel positions through the two helpers below and returns True even when either
    ''' helper finds an empty list.
    ''' </summary>
    Private Function CalcStartEndEnsembleXPoint(startEns As Integer, endEns As Integer, ByRef startXPoint As Integer, ByRef endXPoint As Integer) As Boolean
        CalcStartEnsembleXPoint(startEns, startXPoint)
        CalcEndEnsembleXPoint(endEns, endXPoint)

        Return True
    End Function
    ''' <summary>
    ''' Turns a start ensemble into a pixel X from Pblc.ConterLocationInfoLists(11), returning False
    ''' and leaving startXPoint untouched when the list is empty. The axis counts as reversed only
    ''' when both the left-right reverse box and the distance X-axis option are checked. Unreversed,
    ''' the line sits 3 px right of the ensemble's cell X, or at _startDrawX when it is missing;
    ''' reversed, 1 px left of the previous ensemble's X, or at _endDrawX.
    ''' </summary>
    Private Function CalcStartEnsembleXPoint(startEns As Integer, ByRef startXPoint As Integer) As Boolean
        Dim _NUMBER_PICTUREBOX_ENSEMBLELINE_WIDTH As Integer = 2
        Dim myList As List(Of ConterLocationInfoClass) = Pblc.ConterLocationInfoLists(11)
        Dim myListClass As ConterLocationInfoClass = Nothing
        Dim retXPoint As Integer = 0
        Dim minXPoint As Single = 0
        Dim maxXPoint As Single = 0

        If myList.Count = 0 Then
            Return False
        End If

        Dim isXReverse As Boolean = ((_MainForm.CheckBox_LRReverse.Checked) AndAlso (_MainForm.RadioButton_ConterX_Kyori.Checked))

        If (isXReverse = False) Then
            myListClass = myList.Find(Function(p As ConterLocationInfoClass) p.EnsNo = startEns)
            If myListClass Is Nothing Then
                retXPoint = _startDrawX
            Else
                retXPoint = myListClass.X + _NUMBER_PICTUREBOX_ENSEMBLELINE_WIDTH + 1
            End If

            minXPoint = _startDrawX
            maxXPoint = _endDrawX - 1

        Else
            myListClass = myList.Find(Function(p As ConterLocationInfoClass) p.EnsNo = startEns - 1)
            If myListClass Is Nothing Then
                retXPoint = _endDrawX
            Else
                retXPoint = myListClass.X - _NUMBER_PICTUREBOX_ENSEMBLELINE_WIDTH + 1
            End If

            minXPoint = _startDrawX + _NUMBER_PICTUREBOX_ENSEMBLELINE_WIDTH + 1
            maxXPoint = _endDrawX
        End If

        ' Clamped to the range set above; unreversed, an ensemble at X=600 with _endDrawX of 553
        ' yields 603, clamped to 552.
        If (retXPoint < minXPoint) Then
            retXPoint = minXPoint
        End If
        If (maxXPoint < retXPoint) Then
            retXPoint = maxXPoint
        End If

        startXPoint = retXPoint
        Return True
    End Function
    ''' <summary>
    ''' Mirror of CalcStartEnsembleXPoint for the end line: unreversed it sits 1 px left of the next
    ''' ensemble's X, or at _endDrawX when there is none; reversed, 3 px right of the end ensemble's
    ''' own X, or at _startDrawX. The same empty-list rule and clamping apply, with the 3 px margin
    ''' on the opposite side.
    ''' </summary>
    Private Function CalcEndEnsembleXPoint(endEns As Integer, ByRef endXPoint As Integer) As Boolean
        Dim _NUMBER_PICTUREBOX_ENSEMBLELINE_WIDTH As Integer = 2
        Dim myList As List(Of ConterLocationInfoClass) = Pblc.ConterLocationInfoLists(11)
        Dim myListClass As ConterLocationInfoClass = Nothing
        Dim retXPoint As Integer = 0
        Dim minXPoint As Single = 0
        Dim maxXPoint As Single = 0

        If myList.Count = 0 Then
            Return False
        End If
        Dim isXReverse As Boolean = (_MainForm.CheckBox_LRReverse.Checked AndAlso _
                                                    _MainForm.RadioButton_ConterX_Kyori.Checked)
        If (isXReverse = False) Then
            myListClass = myList.Find(Function(p As ConterLocationInfoClass) p.EnsNo = endEns + 1)
            If myListClass Is Nothing Then
                retXPoint = _endDrawX
            Else
                retXPoint = myListClass.X - _NUMBER_PICTUREBOX_ENSEMBLELINE_WIDTH + 1
            End If

            minXPoint = _startDrawX + _NUMBER_PICTUREBOX_ENSEMBLELINE_WIDTH + 1
            maxXPoint = _endDrawX
        Else
            myListClass = myList.Find(Function(p As ConterLocationInfoClass) p.EnsNo = endEns)
            If myListClass Is Nothing Then
                retXPoint = _startDrawX
            Else
                retXPoint = myListClass.X + _NUMBER_PICTUREBOX_ENSEMBLELINE_WIDTH + 1
            End If

            minXPoint = _startDrawX
            maxXPoint = _endDrawX - _NUMBER_PICTUREBOX_ENSEMBLELINE_WIDTH - 1
        End If

        If (retXPoint < minXPoint) Then
            retXPoint = minXPoint
        End If
        If (maxXPoint < retXPoint) Then
            retXPoint = maxXPoint
        End If

        endXPoint = retXPoint
        Return True
    End Function

    ''' <summary>
    ''' Shows a tooltip for the first cell whose rectangle holds the pointer, or clears it when none
    ''' does. Deeper cells get no tooltip: with the sidelobe option on, when the cell depth exceeds
    ''' the BT average times (1 - cut/100) divided by 100, so 1000 with a cut of 6 gives 9.4; with
    ''' bottom drawing on, when it exceeds the BT average divided by 100. Exceptions are ignored.
    ''' </summary>
    Private Sub DisplayTooltip(xPoint As Integer, yPoint As Integer)
        Try
            Dim overWaterDepthIndex As Integer = -1
            Dim myList As List(Of ConterLocationInfoClass) = Pblc.ConterLocationInfoLists(11)

            For i = 0 To myList.Count - 1
                If (myList(i).X <= xPoint AndAlso xPoint <= myList(i).X + myList(i).Width AndAlso _
                        myList(i).Y <= yPoint AndAlso yPoint <= myList(i).Y + myList(i).Height) Then
                    overWaterDepthIndex = i
                    Exit For
                End If
            Next

            If overWaterDepthIndex = -1 Then
                If _isDragingEnsembleStart Then
                    Exit Sub
                ElseIf _isDragingEnsembleEnd Then
                    Exit Sub
                End If
            End If

            If 0 <= overWaterDepthIndex Then
                ' EnsNo minus one indexes the BT average array.
                Dim selectEnsIndex As Integer = myList(overWaterDepthIndex).EnsNo - 1
                Dim depthdataBT() As Single = Nothing
                If Not finalData Is Nothing Then
                    depthdataBT = ClassGetData.GetBtAve()
                    ' サイドロープ下方をnon-grayとする
                    If (Pblc.ConterInfo.CanSidelobeDownCut = True) Then
                        If depthdataBT(selectEnsIndex) * (1 - cfg2.valSideLobeCut / 100) / 100 < myList(overWaterDepthIndex).WaterDepth Then

                            ToolTip_Location.RemoveAll()
                            Exit Sub
                        End If
                    End If

                    '補間方法としてnon-grayとする
                    If (Pblc.ConterInfo.CanDrawBottomArea = True) Then
                        If depthdataBT(selectEnsIndex) / 100 < myList(overWaterDepthIndex).WaterDepth Then
                            ToolTip_Location.RemoveAll()
                            Exit Sub
                        End If
                    End If


                End If

                ' The label is fixed; the X value is a distance with four decimals or a time in
                ' the configured format, chosen by the X-axis option.
                Dim displayName As String = "FLUX"
                Dim xAxisDispText As String = String.Empty
                Dim xAxisDispValue As String = String.Empty

                If _MainForm.RadioButton_ConterX_Kyori.Checked Then
                    xAxisDispText = My.Resources.TEXT_LABEL_DISTANCE
                    xAxisDispValue = Format(myList(overWaterDepthIndex).Distance, "0.0000")
                Else
                    xAxisDispText = My.Resources.TEXT_LABEL_TIME
                    xAxisDispValue = Format(myList(overWaterDepthIndex).Timeseries, Pblc.ConterInfo.XAxisSeriesFormat)
                End If
                ToolTip_Location.SetToolTip(_viewForm,
                                           String.Format(My.Resources.TEXT_TOOLTIP_CONTER,
                                                         xAxisDispText,
                                                         xAxisDispValue,
                                                         myList(overWaterDepthIndex).WaterDepth,
                                                         displayName,
                                                         myList(overWaterDepthIndex).Value))
            Else
                ToolTip_Location.RemoveAll()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns VALUE when a text file is open and another contour is drawn, otherwise the caption
    ''' of the tab at SelectConterTabType; the cast requires Owner to be a _MainForm.
    ''' </summary>
    Private Function GetTabValueText() As String
        Dim retTabText As String = String.Empty

        If (IsOpenTextFile) AndAlso
                    (IsOtherConterDraw) Then
            retTabText = "VALUE"
        Else
            retTabText = CType(Me.Owner, _MainForm).TabControl_Conter.TabPages(SelectConterTabType).Text
        End If

        Return retTabText
    End Function

    ''' <summary>
    ''' In text mode images go straight into Pblc.BinFPath; otherwise into an Image folder under a
    ''' subfolder named by FileOutput.GetOutputFileName. The folder is created if missing before the
    ''' output routine runs.
    ''' </summary>
    Private Sub ToolStripMenuItem_OutputPicture_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_OutputPicture.Click
        If _MainForm.CheckBox_TextModeSelect.Checked Then
            FileOutput.ImageOutputFolderPath = Pblc.BinFPath
        Else


            FileOutput.ImageOutputFolderPath = Path.Combine(Pblc.BinFPath, FileOutput.GetOutputFileName())
            FileOutput.ImageOutputFolderPath = Path.Combine(FileOutput.ImageOutputFolderPath, "Image")
        End If

        If Not Directory.Exists(FileOutput.ImageOutputFolderPath) Then
            Directory.CreateDirectory(FileOutput.ImageOutputFolderPath)
        End If
        Call FileOutputPicture.OutputSinglePictureData(13, False, False)
    End Sub

    ''' <summary>
    ''' Uses the same three arguments as the save command above.
    ''' </summary>
    Private Sub ToolStripMenuItem_CopyPicture_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_CopyPicture.Click
        Call FileOutputPicture.CopyPicture(13, False, False)
    End Sub

    ''' <summary>
    ''' Brings cfgConterDraw forward when it exists and is visible; otherwise calls Show on it.
    ''' </summary>
    Private Sub ViewForm_DoubleClick(sender As Object, e As EventArgs)
        If (Not cfgConterDraw Is Nothing) AndAlso (cfgConterDraw.Visible = True) Then
            cfgConterDraw.Activate()
        Else
            cfgConterDraw.Show()
        End If

    End Sub
End Class
