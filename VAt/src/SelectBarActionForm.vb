' Overlays a chart with a borderless, nearly transparent companion form so the user can drag two
' vertical lines that mark the start and end of an ensemble range, and shows a tooltip for the
' chart cell under the cursor. This form's background color is keyed transparent, and its picture
' box holds a bitmap on which only the two lines are painted. The companion form follows this
' form's location, size and visibility and receives the mouse input and context menu. Mouse down
' near a line sets a drag flag, mouse move maps the cursor X to an ensemble through the per-tab
' location lists and redraws, and mouse up clears the flags. Every redraw path uses one rule:
' lines are drawn only when tab index 10 is not selected, the display checkbox is checked and text
' mode is off, and otherwise an empty bitmap is shown.
Option Strict On
Imports System.Windows.Forms

Public Class SelectBarActionForm
    ''' <summary>
    ''' Pen width of each marker line in pixels, also the half-width of the hover hit zone; half of
    ''' it (2) offsets a line's X from the cell edge it is placed against.
    ''' </summary>
    Private Const NUMBER_ENSEMBLELINE_WIDTH As Integer = 4

    Public Property MaximumValue As Integer = 100
    ''' <summary>
    ''' VB names the backing fields _SelectStartValue and _SelectEndValue and is case-insensitive,
    ''' so the drag code's writes to _selectStartValue and _selectEndValue are what these properties
    ''' return.
    ''' </summary>
    Public Property SelectStartValue As Integer = 0
    Public Property SelectEndValue As Integer = 100

    ''' <summary>
    ''' Companion form laid over this one; it takes the mouse events, double-click and context menu,
    ''' while this form only displays the lines.
    ''' </summary>
    Private _viewForm As New Form
    ''' <summary>
    ''' Owned by this form; disposed and recreated whenever the size may have changed, and reused
    ''' as-is by DrawScrollPicture(False).
    ''' </summary>
    Private _scrollBitmap As Bitmap = Nothing
    ''' <summary>
    ''' Set by MouseDownConterPicturebox and cleared only on mouse up; the Select Case there sets at
    ''' most one of the two flags per press.
    ''' </summary>
    Private _isDragingEnsembleStart As Boolean = False
    Private _isDragingEnsembleEnd As Boolean = False

    ''' <summary>
    ''' Geometry of the plotting band, filled by CalcDrawArea from the client size and font sizes;
    ''' it must be recalculated before drawing after any resize.
    ''' </summary>
    Private _scrollAreaWidth As Integer = 0
    Private _scrollAreaHeight As Integer = 0
    Private _startDrawX As Integer = 0
    Private _startDrawY As Integer = 0
    Private _endDrawX As Integer = 0
    Private _endDrawY As Integer = 0

    ''' <summary>
    ''' One location list per chart tab, indexed by SelectConterTabType; each entry carries a cell
    ''' rectangle (X, Y, Width, Height), its EnsNo and the values shown in the tooltip.
    ''' </summary>
    Private _locationLists As List(Of ConterLocationInfoClass)()


    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.SetStyle(ControlStyles.UserPaint, True)
        ' Double buffering avoids flicker, since the lines are redrawn on every mouse move during
        ' a drag.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)


        _viewForm.ShowInTaskbar = False
        _viewForm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        ' Low opacity leaves the chart beneath visible while the companion form still receives
        ' mouse input.
        _viewForm.Opacity = 0.1
        ' Without the license flag the overlay has no context menu, so neither image output nor
        ' copy can be reached from it.
        If (_mdlClicAction.fragLisence = True) Then
            _viewForm.ContextMenuStrip = ContextMenuStrip_Output
        End If
        AddHandler _viewForm.MouseDown, AddressOf ViewForm_MouseDown
        AddHandler _viewForm.MouseMove, AddressOf ViewForm_MouseMove
        AddHandler _viewForm.MouseUp, AddressOf ViewForm_MouseUp
        AddHandler _viewForm.DoubleClick, AddressOf ViewForm_DoubleClick

        ' The picture box fills the client area so bitmap pixels line up with client coordinates
        ' used by the hit tests.
        TransparentPictureBox_Scroll.Location = New Point(0, 0)
        TransparentPictureBox_Scroll.Size = Me.ClientSize
        ' As an owned form the companion stays in front of this form.
        _viewForm.Owner = Me


    End Sub

    Private Sub EnsembleScrollForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'この画面の背景色と同じ色をすべて透過する
        Me.TransparencyKey = Me.BackColor

        ' Menu captions come from resources at load time rather than from the designer.
        Me.ToolStripMenuItem_OutputPicture.Text = My.Resources.ToolStripMenuItem_OutputPicture
        Me.ToolStripMenuItem_CopyPicture.Text = My.Resources.ToolStripMenuItem_CopyPicture
    End Sub

    Private Sub EnsembleScrollForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closes the companion only when it is visible; a hidden companion is left as is.
        If (_viewForm.Visible = True) Then
            _viewForm.Close()
        End If
    End Sub

    Private Sub EnsembleScrollForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try

            ' Aligns the companion exactly over this form before anything is drawn.
            _viewForm.Location = Me.Location
            _viewForm.Size = Me.Size
            ' Resets the selection to the whole range, from ensemble 1 up to MaximumValue.
            _selectStartValue = 1
            _selectEndValue = MaximumValue
            CalcDrawArea()

            ' Example: with tab 3 selected, the display checkbox on and text mode off,
            ' DrawScrollPicture(True) builds a new bitmap and draws both lines; with tab 10
            ' selected a blank bitmap is shown whatever the checkboxes say.
            If (Not _MainForm.TabControl_Conter.SelectedIndex = 10) Then
                If (_MainForm.CheckBox_DisplayEnsembleSelect.Checked = True) Then
                    If (_MainForm.CheckBox_TextModeSelect.Checked = True) Then
                        InitializeScrollPicture()
                    Else
                        DrawScrollPicture(True)
                    End If
                Else
                    InitializeScrollPicture()
                End If
            Else
                InitializeScrollPicture()
            End If

            ' The only assignment of _locationLists, so mouse handling depends on Shown having
            ' run; the companion is shown only after this.
            _locationLists = Pblc.ConterLocationInfoLists
            _viewForm.Show()
            ' Gives focus back to the main form so showing the overlay does not take it.
            _MainForm.Activate()


        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

    Private Sub EnsembleScrollForm_Move(sender As Object, e As EventArgs) Handles Me.Move
        ' Keeps the companion on top of this form while it moves; sizes are kept equal in Resize.
        _viewForm.Location = Me.Location
    End Sub

    Private Sub EnsembleScrollForm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Mirrors this form's visibility onto the companion so the input layer never remains
        ' without the lines beneath it.
        If (Me.Visible = False And _viewForm.Visible = True) Then
            _viewForm.Hide()
        ElseIf (Me.Visible = True And _viewForm.Visible = False) Then
            _viewForm.Show()
        End If
    End Sub

    Private Sub EnsembleScrollForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        _viewForm.Size = Me.Size
        ' The picture box is resized first, and DrawScrollPicture(True) is used because the bitmap
        ' must be rebuilt at the new client size.
        TransparentPictureBox_Scroll.Size = Me.ClientSize
        CalcDrawArea()

        If (Not _MainForm.TabControl_Conter.SelectedIndex = 10) Then
            If (_MainForm.CheckBox_DisplayEnsembleSelect.Checked = True) Then
                If (_MainForm.CheckBox_TextModeSelect.Checked = True) Then
                    InitializeScrollPicture()
                Else
                    DrawScrollPicture(True)
                End If
            Else
                InitializeScrollPicture()
            End If
        Else
            InitializeScrollPicture()
        End If
    End Sub

    ''' <summary>
    ''' Updates the selection or hover state first, then, only while a line is being dragged,
    ''' notifies the owning _MainForm so it can react to the changed range.
    ''' </summary>
    Private Sub ViewForm_MouseMove(sender As Object, e As MouseEventArgs)
        MouseMoveConterPicturebox(e.X, e.Y)
        If (Me.Owner IsNot Nothing) Then
            If (TypeOf Me.Owner Is _MainForm) Then
                If (_isDragingEnsembleStart = True Or _isDragingEnsembleEnd = True) Then
                    CType(Me.Owner, _MainForm).EnsembleChangeBackActionFromConter()
                End If
            End If
        End If
    End Sub

    Private Sub ViewForm_MouseDown(sender As Object, e As MouseEventArgs)
        ' Dragging can start only under the same conditions that make the lines visible, and only
        ' with the left button.
        If ((_MainForm.CheckBox_DisplayEnsembleSelect.Checked = True) AndAlso (Not _MainForm.TabControl_Conter.SelectedIndex = 10)) Then
            If (_MainForm.CheckBox_TextModeSelect.Checked = False) Then
                If (e.Button = MouseButtons.Left) Then
                    MouseDownConterPicturebox(e.X, e.Y)
                End If
            End If
        End If
    End Sub

    Private Sub ViewForm_MouseUp(sender As Object, e As MouseEventArgs)
        Try
            ' Both flags are cleared on any button release, ending any drag, and the hand cursor
            ' shown at a line is reset.
            _isDragingEnsembleStart = False
            _isDragingEnsembleEnd = False
            _viewForm.Cursor = Cursors.Default
        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

    Private Sub ViewForm_DoubleClick(sender As Object, e As EventArgs)

        ' Brings cfgConterDraw to the front if it is already visible, otherwise shows it.
        If (cfgConterDraw IsNot Nothing) Then
            If (cfgConterDraw.Visible = True) Then
                cfgConterDraw.Activate()
            Else
                cfgConterDraw.Show()
            End If
        Else
            cfgConterDraw.Show()
        End If
    End Sub


    Private Sub ToolStripMenuItem_OutputPicture_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_OutputPicture.Click

        ' Text mode writes straight into BinFPath; otherwise the path is BinFPath, then the
        ' GetOutputFileName() folder, then "Image", created if missing.
        If (_MainForm.CheckBox_TextModeSelect.Checked = True) Then
            ImageOutputFolderPath = BinFPath
        Else
            ImageOutputFolderPath = System.IO.Path.Combine(BinFPath, GetOutputFileName())
            ImageOutputFolderPath = System.IO.Path.Combine(ImageOutputFolderPath, "Image")
        End If

        If (Not System.IO.Directory.Exists(ImageOutputFolderPath)) Then
            System.IO.Directory.CreateDirectory(ImageOutputFolderPath)
        End If

        Dim conterNo As Integer = 0
        ' Maps the selected tab index 0 to 10 to the same number; any other index leaves conterNo
        ' at 0.
        Select Case (_MainForm.TabControl_Conter.SelectedIndex)
            Case 0
                conterNo = 0
            Case 1
                conterNo = 1
            Case 2
                conterNo = 2
            Case 3
                conterNo = 3
            Case 4
                conterNo = 4
            Case 5
                conterNo = 5
            Case 6

                conterNo = 6
            Case 7
                conterNo = 7
            Case 8
                conterNo = 8
            Case 9
                conterNo = 9
            Case 10
                conterNo = 10
        End Select
        OutputSinglePictureData(conterNo, False, False)
    End Sub

    ''' <summary>
    ''' Same branching as Resize, but passes False so the existing bitmap is reused; suited to calls
    ''' where the size is unchanged since the last resize.
    ''' </summary>
    Public Sub RedrawForm()
        CalcDrawArea()
        If (Not _MainForm.TabControl_Conter.SelectedIndex = 10) Then
            If (_MainForm.CheckBox_DisplayEnsembleSelect.Checked = True) Then
                If (_MainForm.CheckBox_TextModeSelect.Checked = True) Then
                    InitializeScrollPicture()
                Else
                    DrawScrollPicture(False)
                End If
            Else
                InitializeScrollPicture()
            End If
        Else
            InitializeScrollPicture()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the cell for the cursor X: left of every cell picks the cell with the smallest X,
    ''' right of every cell picks the largest, otherwise the cell whose horizontal span contains X.
    ''' Example: cells at X 100 (EnsNo 1) and X 105 (EnsNo 2), each 5 wide; cursor at 90 picks EnsNo
    ''' 1, so a start drag sets the start to 1.
    ''' </summary>
    Private Sub MouseMoveConterPicturebox(xPoint As Integer, yPoint As Integer)
        Try
            ' An empty list for the current tab means there is nothing to hover or drag, so no
            ' tooltip either.
            If (0 = _locationLists(SelectConterTabType).Count) Then
                Exit Sub
            End If

            If (Not _MainForm.TabControl_Conter.SelectedIndex = 10) Then
                If (_MainForm.CheckBox_DisplayEnsembleSelect.Checked = True) Then
                    Dim locationList As List(Of ConterLocationInfoClass) = ConterLocationInfoLists(SelectConterTabType)
                    Dim ensLocationInfo As ConterLocationInfoClass = Nothing
                    Select Case True

                        Case (locationList.Min(Function(p) p.X) > xPoint)
                            Dim minValue As Integer = locationList.Min(Function(p) p.X)
                            ensLocationInfo = locationList.Find(Function(p) (p.X = minValue))

                        Case (locationList.Max(Function(p) p.X) < xPoint)
                            Dim maxValue As Integer = locationList.Max(Function(p) p.X)
                            ensLocationInfo = locationList.Find(Function(p) (p.X = maxValue))

                        Case (_MainForm.CheckBox_LRReverse.Checked)
                            ensLocationInfo = locationList.Find(Function(p) (p.X <= xPoint AndAlso xPoint <= p.X + p.Width))

                        Case Else
                            ensLocationInfo = locationList.Find(Function(p) (p.X <= xPoint AndAlso xPoint <= p.X + p.Width))
                    End Select
                    ' While dragging, the chosen ensemble replaces the start or end, the lines are
                    ' redrawn on the existing bitmap, and the tooltip step is skipped.
                    Select Case True
                        Case (_isDragingEnsembleStart = True)
                            _selectStartValue = ensLocationInfo.EnsNo
                            DrawScrollPicture(False)
                            Return
                        Case (_isDragingEnsembleEnd = True)
                            _selectEndValue = ensLocationInfo.EnsNo
                            DrawScrollPicture(False)
                            Return
                    End Select

                    ' Outside the vertical plotting band nothing further happens, including no
                    ' tooltip update.
                    If ((yPoint < _startDrawY) OrElse (_startDrawY + _scrollAreaHeight < yPoint)) Then
                        Exit Sub
                    End If

                    Dim rangSelectedStart As Integer = GetRangeEnsemble(_selectStartValue)
                    Dim rangSelectedEnd As Integer = GetRangeEnsemble(_selectEndValue)
                    Dim startXPoint As Integer = 0
                    Dim endXPoint As Integer = 0
                    CalcStartEndEnsembleXPoint(rangSelectedStart, rangSelectedEnd, startXPoint, endXPoint)

                    Const acceptWidth As Integer = NUMBER_ENSEMBLELINE_WIDTH

                    ' Within 4 pixels either side of a line the cursor becomes a hand and the
                    ' tooltip is cleared. Example: a start line at X 120 reacts from 116 to 124.
                    If ((startXPoint - acceptWidth <= xPoint AndAlso xPoint <= startXPoint + acceptWidth) OrElse
                            ((endXPoint - acceptWidth <= xPoint AndAlso xPoint <= endXPoint + acceptWidth))) Then

                        _viewForm.Cursor = Cursors.Hand
                        ToolTip_Location.RemoveAll()
                        Exit Sub
                    Else
                        If ((Not _isDragingEnsembleStart) AndAlso (Not _isDragingEnsembleEnd)) Then
                            _viewForm.Cursor = Cursors.Default
                        End If
                    End If
                End If
            End If
            ' Reached when not over a line, and also when the display checkbox is off or tab 10 is
            ' selected, so the tooltip still works without the lines.
            DisplayTooltip(xPoint, yPoint)

        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub
    Private Sub MouseDownConterPicturebox(xPoint As Integer, yPoint As Integer)
        Try
            ' Uses _endDrawY as the bottom, one pixel above the _startDrawY + _scrollAreaHeight
            ' bottom used on mouse move.
            If ((yPoint < _startDrawY) OrElse (_endDrawY < yPoint)) Then
                Exit Sub
            End If
            Dim rangSelectedStart As Integer = GetRangeEnsemble(_selectStartValue)
            Dim rangSelectedEnd As Integer = GetRangeEnsemble(_selectEndValue)

            Dim startXPoint As Integer = 0
            Dim endXPoint As Integer = 0
            CalcStartEndEnsembleXPoint(rangSelectedStart, rangSelectedEnd, startXPoint, endXPoint)

            Const acceptWidth As Integer = NUMBER_ENSEMBLELINE_WIDTH

            ' The +1 terms shift the zone so it runs from line X - 5 to X + 5; for a start line at
            ' 120 that is 115 to 125. The start line is tested first, so where both zones overlap
            ' the start line is picked.
            Select Case True
                Case (startXPoint - acceptWidth <= xPoint + 1 And xPoint <= startXPoint + acceptWidth + 1)
                    _isDragingEnsembleStart = True
                Case (endXPoint - acceptWidth <= xPoint + 1 AndAlso xPoint <= endXPoint + acceptWidth + 1)
                    _isDragingEnsembleEnd = True
            End Select

        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub


    Private Sub InitializeScrollPicture()

        ' With no ensembles the current bitmap is left unchanged.
        If (Pblc.TotalEnsNum <= 0) Then
            Return
        End If

        If (_scrollBitmap IsNot Nothing) Then
            _scrollBitmap.Dispose()
            _scrollBitmap = Nothing
        End If
        ' Replaces the bitmap with an empty one at the picture box's client size, so no lines
        ' appear.
        _scrollBitmap = New Bitmap(TransparentPictureBox_Scroll.ClientSize.Width, TransparentPictureBox_Scroll.ClientSize.Height)
        _scrollBitmap.MakeTransparent(SystemColors.Control)


        TransparentPictureBox_Scroll.Image = _scrollBitmap
        TransparentPictureBox_Scroll.Update()
        ' Returns focus to the main form after each repaint so the overlay never keeps it.
        _MainForm.Activate()
    End Sub

    Private Sub DrawScrollPicture(isResize As Boolean)

        If (Pblc.TotalEnsNum <= 0) Then
            Return
        End If

        ' The bitmap is rebuilt only on request; with False the previous bitmap is cleared and
        ' redrawn at its old size.
        If (isResize = True) Then
            If (_scrollBitmap IsNot Nothing) Then
                _scrollBitmap.Dispose()
                _scrollBitmap = Nothing
            End If
            _scrollBitmap = New Bitmap(TransparentPictureBox_Scroll.ClientSize.Width, TransparentPictureBox_Scroll.ClientSize.Height)
        End If

        ' Selection values go through GetRangeEnsemble before being placed as lines, as in the hit
        ' tests.
        Dim startRng As Integer = GetRangeEnsemble(_selectStartValue)
        Dim endRng As Integer = GetRangeEnsemble(_selectEndValue)

        Using gr As Graphics = Graphics.FromImage(_scrollBitmap)
            ' Clears to SystemColors.Control and then makes that color transparent, so only the
            ' two line strokes stay opaque over the chart.
            gr.Clear(SystemColors.Control)
            ' With one ensemble or fewer in TotalEnsNumNoAve no lines are drawn and the bitmap
            ' stays fully transparent.
            If (1 < Pblc.TotalEnsNumNoAve) Then
                Call DrawStartEnsembleLine(gr, startRng, COLOR_START_ENSEMBLE)
                Call DrawEndEnsembleLine(gr, endRng, COLOR_END_ENSEMBLE)
            End If
        End Using

        _scrollBitmap.MakeTransparent(SystemColors.Control)
        TransparentPictureBox_Scroll.Image = _scrollBitmap
        TransparentPictureBox_Scroll.Update()
        _MainForm.Activate()
    End Sub

    Private Sub DrawStartEnsembleLine(ByRef grf As Graphics, targetEnsemble As Integer, lineColor As Color)
        Dim dataX As Single = 0
        Dim ptrX As Integer = CInt(dataX)
        ' No line is drawn when no position can be found, such as for an empty list or when no
        ' cell has an EnsNo at or above the target.
        If (Not CalcStartEnsembleXPoint(targetEnsemble, ptrX)) Then
            Exit Sub
        End If
        dataX = ptrX

        Using blackPen As New Pen(lineColor, NUMBER_ENSEMBLELINE_WIDTH)
            ' Vertical line spanning the plotting band from _startDrawY to _startDrawY +
            ' _scrollAreaHeight.
            grf.DrawLine(blackPen, dataX, _startDrawY, dataX, _startDrawY + _scrollAreaHeight)
        End Using

        _MainForm.Activate()
    End Sub

    Private Sub DrawEndEnsembleLine(ByRef grf As Graphics, targetEnsemble As Integer, lineColor As Color)
        Dim dataX As Single = 0
        Dim ptrX As Integer = CInt(dataX)
        ' Same as the start line, but the position comes from CalcEndEnsembleXPoint, which falls
        ' back to a band edge instead of failing when no cell matches.
        If (Not CalcEndEnsembleXPoint(targetEnsemble, ptrX)) Then
            Exit Sub
        End If
        dataX = ptrX

        Using blackPen As New Pen(lineColor, NUMBER_ENSEMBLELINE_WIDTH)
            grf.DrawLine(blackPen, dataX, _startDrawY, dataX, _startDrawY + _scrollAreaHeight)
        End Using

        _MainForm.Activate()
    End Sub


    ''' <summary>
    ''' Margins: top is the X scale label font size plus 30, bottom 50, left is the Y title font
    ''' size plus 75, right 55. Example: client 800x400 with font sizes 10 and 12 gives startYPX 40,
    ''' endYPX 350, startXPX 87 and endXPX 745.
    ''' </summary>
    Private Sub CalcDrawArea()
        With ConterInfo
            Dim startYPX As Integer = .XScaleLabelFontSize + 30
            Dim endYPX As Integer = Me.ClientSize.Height - 50
            Dim startXPX As Integer = .YTitleLabelFontSize + 75
            Dim endXPX As Integer = Me.ClientSize.Width - 55


            ' Continuing the example: width 653, height 309, _startDrawX 90, _startDrawY 41,
            ' _endDrawX 743 and _endDrawY 349.
            _scrollAreaWidth = endXPX - startXPX - 4 - 1
            _scrollAreaHeight = endYPX - startYPX - 1

            _startDrawX = startXPX + 2 + 1
            _startDrawY = startYPX + 1
            _endDrawX = endXPX - 2
            _endDrawY = endYPX - 1
            _MainForm.Activate()
        End With
    End Sub

    Private Function GetTabValueText() As String

        Dim retStr As String = String.Empty
        ' Uses the fixed label "VALUE" when a text file is open with the other drawing mode;
        ' otherwise it uses the title of the current tab page, which requires Owner to be a
        ' _MainForm.
        If (IsOpenTextFile = True AndAlso IsOtherConterDraw = True) Then
            retStr = "VALUE"
        Else
            retStr = CType(Me.Owner, _MainForm).TabControl_Conter.TabPages(SelectConterTabType).Text
        End If
        Return retStr
    End Function


    Private Sub DisplayTooltip(xPoint As Integer, yPoint As Integer)

        Dim ptrList As Integer = -1
        Dim locationList As List(Of ConterLocationInfoClass) = _locationLists(SelectConterTabType)

        ' Linear scan for the first cell whose full rectangle contains the point.
        For i As Integer = 0 To locationList.Count - 1
            If ((locationList(i).X <= xPoint) AndAlso (xPoint <= locationList(i).X + locationList(i).Width) AndAlso
                (locationList(i).Y <= yPoint) AndAlso (yPoint <= locationList(i).Y + locationList(i).Height)) Then

                ptrList = i
                Exit For
            End If
        Next

        ' A hit jumps to the tooltip code; a miss while dragging leaves the current tooltip
        ' untouched; any other miss reaches the label with ptrList -1 and clears it.
        If (Not (ptrList = -1)) Then
            GoTo TOOLTIP
        End If
        If ((_isDragingEnsembleStart) OrElse (_isDragingEnsembleEnd)) Then
            Exit Sub
        End If

TOOLTIP:
        If (0 <= ptrList) Then
            ' Turns the cell's ensemble number into a zero-based index into btInfo, so ensemble 1
            ' reads element 0.
            Dim ptr As Integer = locationList(ptrList).EnsNo - 1
            Dim btInfo As Single() = Nothing
            If (finalData IsNot Nothing) Then
                ' Tab 10 with water flux calculated uses GetBottomData; every other case uses
                ' GetBtAve.
                If (_MainForm.TabControl_Conter.SelectedIndex = 10 AndAlso IsCalculatedWaterFlux) Then
                    btInfo = GetBottomData()
                Else
                    btInfo = GetBtAve()
                End If

                If (ConterInfo.CanSidelobeDownCut) Then
                    ' Hides the tooltip for cells deeper than the bottom reduced by the sidelobe
                    ' cut percentage. Example: bottom 2000 and cut 6 give 2000 * 0.94 / 100 =
                    ' 18.8, so a cell at depth 19 gets no tooltip.
                    If (btInfo(ptr) * (1# - cfg2.valSideLobeCut / 100.0) / 100.0 < locationList(ptrList).WaterDepth) Then
                        ToolTip_Location.RemoveAll()
                        Exit Sub
                    End If
                End If

                If (ConterInfo.CanDrawBottomArea) Then
                    ' Hides the tooltip for cells below the bottom itself; bottom 2000 gives a
                    ' limit of 20.
                    If (btInfo(ptr) / 100 < locationList(ptrList).WaterDepth) Then
                        ToolTip_Location.RemoveAll()
                        Exit Sub

                    End If
                End If
            End If

            Dim tabValueText As String = GetTabValueText()
            Dim xAxisText As String = String.Empty
            Dim xValueStr As String = String.Empty

            ' The X label and value follow the axis mode: distance with four decimals, or time in
            ' the configured series format.
            If (_MainForm.RadioButton_ConterX_Kyori.Checked) Then
                xAxisText = My.Resources.TEXT_LABEL_DISTANCE
                xValueStr = Format(locationList(ptrList).Distance, "0.0000")
            Else
                xAxisText = My.Resources.TEXT_LABEL_TIME
                xValueStr = Format(locationList(ptrList).Timeseries, ConterInfo.XAxisSeriesFormat)
            End If
            ' The resource template receives five arguments in order: axis label, X value, water
            ' depth, tab label and cell value.
            ToolTip_Location.SetToolTip(_viewForm, String.Format(My.Resources.TEXT_TOOLTIP_CONTER,
                xAxisText, xValueStr, locationList(ptrList).WaterDepth, tabValueText, locationList(ptrList).Value))
        Else
            ToolTip_Location.RemoveAll()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Returns True whatever the two calls return; on a failed lookup that output keeps the
    ''' caller's value, 0 at every call here.
    ''' </summary>
    Private Function CalcStartEndEnsembleXPoint(startEns As Integer, endEns As Integer, ByRef startXPoint As Integer, ByRef endXPoint As Integer) As Boolean
        CalcStartEnsembleXPoint(startEns, startXPoint)
        CalcEndEnsembleXPoint(endEns, endXPoint)

        Return True
    End Function

    ''' <summary>
    ''' Normal order: the line sits just inside the left edge of the first cell with EnsNo at or
    ''' above startEns (X + 3), clamped to _startDrawX through _endDrawX - 1. Example: that cell at
    ''' X 200 gives 203.
    ''' </summary>
    Private Function CalcStartEnsembleXPoint(startEns As Integer, ByRef startXPoint As Integer) As Boolean

        Const numAddPoint As Integer = NUMBER_ENSEMBLELINE_WIDTH \ 2

        Dim locationList As List(Of ConterLocationInfoClass) = ConterLocationInfoLists(SelectConterTabType)
        If (0 = locationList.Count) Then
            Return False
        End If

        ' Reversal applies only on the distance axis; on the time axis the reverse checkbox has no
        ' effect here.
        Dim existReverse As Boolean = (_MainForm.CheckBox_LRReverse.Checked AndAlso _MainForm.RadioButton_ConterX_Kyori.Checked)

        Dim ensLocationInfo As ConterLocationInfoClass = Nothing
        Dim selectX As Integer = 0
        Dim minX As Single = 0
        Dim maxX As Single = 0

        If (Not existReverse) Then
            ensLocationInfo = locationList.Find(Function(p) (p.EnsNo >= startEns))
            If (ensLocationInfo Is Nothing) Then
                Return False
            End If

            selectX = ensLocationInfo.X + numAddPoint + 1
            minX = _startDrawX
            maxX = _endDrawX - 1

        Else
            ' Reversed: uses the left edge of the cell for ensemble startEns - 1 (X - 1); when no
            ' such cell exists the line goes to _endDrawX.
            ensLocationInfo = locationList.Find(Function(p) (p.EnsNo = startEns - 1))
            If (ensLocationInfo Is Nothing) Then
                selectX = _endDrawX
            Else
                selectX = ensLocationInfo.X - numAddPoint + 1
            End If


            ' The reversed range excludes the first three pixels of the band so the line is not
            ' drawn over the left border.
            minX = _startDrawX + numAddPoint + 1
            maxX = _endDrawX
        End If

        If (selectX < minX) Then
            selectX = CInt(minX)
        End If
        If (maxX < selectX) Then
            selectX = CInt(maxX)
        End If
        startXPoint = selectX

        Return True

    End Function
    ''' <summary>
    ''' Normal order: the line sits just left of the first cell with EnsNo above endEns (X - 1), or
    ''' at _endDrawX when none exists, clamped to _startDrawX + 3 through _endDrawX. Example: end 9
    ''' with ensemble 10 at X 300 gives 299.
    ''' </summary>
    Private Function CalcEndEnsembleXPoint(endEns As Integer, ByRef endXPoint As Integer) As Boolean

        Const numAddPoint As Integer = NUMBER_ENSEMBLELINE_WIDTH \ 2

        Dim locationList As List(Of ConterLocationInfoClass) = ConterLocationInfoLists(SelectConterTabType)
        If (locationList.Count = 0) Then
            Return False
        End If

        Dim existReverse As Boolean = (_MainForm.CheckBox_LRReverse.Checked AndAlso _MainForm.RadioButton_ConterX_Kyori.Checked)

        Dim ensLocationInfo As ConterLocationInfoClass = Nothing
        Dim selectX As Integer = 0
        Dim minX As Single = 0
        Dim maxX As Single = 0

        If (Not existReverse) Then
            ensLocationInfo = locationList.Find(Function(p) (p.EnsNo >= endEns + 1))
            If (ensLocationInfo Is Nothing) Then
                selectX = _endDrawX
            Else
                selectX = ensLocationInfo.X - numAddPoint + 1
            End If

            minX = _startDrawX + numAddPoint + 1
            maxX = _endDrawX

        Else
            ' Reversed: the line sits just inside the left edge of the cell for endEns itself (X +
            ' 3), or at _startDrawX when there is none, clamped to _startDrawX through _endDrawX -
            ' 3.
            ensLocationInfo = locationList.Find(Function(p) (p.EnsNo = endEns))
            If (ensLocationInfo Is Nothing) Then
                selectX = _startDrawX
            Else
                selectX = ensLocationInfo.X + numAddPoint + 1
            End If

            minX = _startDrawX
            maxX = _endDrawX - numAddPoint - 1
        End If

        If (selectX < minX) Then
            selectX = CInt(minX)
        End If
        If (maxX < selectX) Then
            selectX = CInt(maxX)
        End If
        endXPoint = selectX

        Return True
    End Function

    ''' <summary>
    ''' Same tab-to-number mapping as image output, but the picture is passed to CopyPicture instead
    ''' of written to a folder.
    ''' </summary>
    Private Sub ToolStripMenuItem_CopyPicture_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_CopyPicture.Click
        Dim conterNo As Integer = 0
        Select Case (_MainForm.TabControl_Conter.SelectedIndex)
            Case 0
                conterNo = 0
            Case 1
                conterNo = 1
            Case 2
                conterNo = 2
            Case 3
                conterNo = 3
            Case 4
                conterNo = 4
            Case 5
                conterNo = 5
            Case 6
                conterNo = 6
            Case 7
                conterNo = 7
            Case 8
                conterNo = 8
            Case 9
                conterNo = 9
            Case 10
                conterNo = 10
        End Select
        CopyPicture(conterNo, False, False)

    End Sub
End Class
