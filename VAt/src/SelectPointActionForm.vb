Public Class SelectPointActionForm
    ''' <summary>
    ''' Default selection range. TrackPointForm_Shown replaces it with 1 through the last EnsNo of
    ''' the location list, and a handle drag in MouseMovePicturebox overwrites either end with the
    ''' EnsNo of the hovered location.
    ''' </summary>
    Private _selectStartValue As Integer = 0
    Private _selectEndValue As Integer = 100
    ''' <summary>
    ''' Overlay form that carries all the mouse handlers and sits on top of this form. This form's
    ''' background is made see-through in the Load handler, so the drawing shows while the overlay
    ''' takes the input. The overlay's location, size and visibility follow this form through the
    ''' Move, Resize and VisibleChanged handlers.
    ''' </summary>
    Private _viewForm As Form = New Form
    ''' <summary>
    ''' Composite of all layers. It is reallocated only when an isResize argument is True, so
    ''' DrawAllPicture(True) from Shown or Resize must run before any Update* method draws into it,
    ''' or Graphics.FromImage gets Nothing.
    ''' </summary>
    Private _totalBitmap As Bitmap = Nothing
    ''' <summary>
    ''' Track layer. DrawTrackPointPicture only clears it, so it adds nothing visible, but it must
    ''' exist because every composite draws it first.
    ''' </summary>
    Private _trackBitmap As Bitmap = Nothing
    ''' <summary>
    ''' Ensemble layer. It holds either the start/end handle circles or, in real-time mode, the ship
    ''' icon; both drawing paths write this same bitmap.
    ''' </summary>
    Private _ensemblePointBitmap As Bitmap = Nothing
    ''' <summary>
    ''' SagaBitmap
    ''' </summary>
    ''' <remarks></remarks>
    Private KyorihyouBitmap As Bitmap = Nothing
    ''' <summary>
    ''' User line layer. It is cleared to Gray and keyed on Gray rather than White, and it is
    ''' composited last so lines sit above every other layer.
    ''' </summary>
    Private _linearLineBitmap As Bitmap = Nothing
    ''' <summary>
    ''' Raised when a press misses every handle and line and no background map image is shown. While
    ''' it is raised, mouse moves pan live, and ViewForm_MouseUp commits the new corner coordinates
    ''' and then lowers it.
    ''' </summary>
    Private _isDragingMap As Boolean = False
    ''' <summary>
    ''' Raised by a press within ±5 px of the start handle (and the next field by a press on the end
    ''' handle). While either is raised, hovering another location moves that end of the selection
    ''' range to it.
    ''' </summary>
    Private _isDragingEnsembleStart As Boolean = False
    Private _isDragingEnsembleEnd As Boolean = False
    ''' <summary>
    ''' Raised when a press hits the stored track-linear line (and the next field when it hits the
    ''' axis-flow line). MouseMovePictureBoxFromTrackLinearLineDrag moves the whole line while
    ''' either is raised.
    ''' </summary>
    Private _isDragingLinearLineAnalysis As Boolean = False
    Private _isDragingLinearLineMeshOutput As Boolean = False
    ''' <summary>
    ''' Recorded by BeginTrackLinearLineSelect and BeginAxisFlowLineSelect. When it is True,
    ''' DisplayOwnerTrackLinearLineInfo writes into the numeric boxes of the default cfgDischarge
    ''' instance.
    ''' </summary>
    Private _isCallOfDischarge As Boolean = False
    ''' <summary>
    ''' Holds the same list object as Pblc.TrackVectorLocationInfoList, assigned rather than copied
    ''' in Shown and RedrawForm, so later changes to that list are seen here. Each entry's X and Y
    ''' are compared directly with overlay mouse coordinates.
    ''' </summary>
    Private _locationList As List(Of TrackVectorLocationInfoClass) = New List(Of TrackVectorLocationInfoClass)
    ''' <summary>
    ''' Rebuilt on each DrawSaUganKyoriHyou call with exactly two entries: index 0 for the Sagan
    ''' point and index 1 for the Ugan point.
    ''' </summary>
    Private KyoriHyouList As List(Of KyoriHyouinfoClass) = New List(Of KyoriHyouinfoClass)
    Private _baseRightTopLatLng As LatiudeLongitudeInfoClass = Nothing
    Private _baseLeftBottomLatLng As LatiudeLongitudeInfoClass = Nothing
    ''' <summary>
    ''' Logical line ends, used for measuring, hit tests and line drags. With VectorRotate 0 they
    ''' are picture-centre coordinates with Y up; otherwise they are the press position turned back
    ''' by −VectorRotate about the centre. The matching *Rotate fields keep the raw overlay position
    ''' that DrawTrackLinearLinePicture draws.
    ''' </summary>
    Private _trackLinearStartPoint As Point? = Nothing
    Private _trackLinearEndPoint As Point? = Nothing
    Private _trackLinearStartPointRotate As Point? = Nothing
    Private _trackLinearEndPointRotate As Point? = Nothing
    ''' <summary>
    ''' The same logical/display pairing, for the axis-flow line. That line is drawn in Blue and so
    ''' gets perpendicular ticks.
    ''' </summary>
    Private _axisFlowStartPoint As Point? = Nothing
    Private _axisFlowEndPoint As Point? = Nothing
    Private _axisFlowStartPointRotate As Point? = Nothing
    Private _axisFlowEndPointRotate As Point? = Nothing
    Public _quayLineStartPointFromLeftShore As Point? = Nothing
    Private _quayLineEndPointFromLeftShore As Point? = Nothing
    Public _quayLineStartPointFromRightShore As Point? = Nothing
    Private _quayLineEndPointFromRightShore As Point? = Nothing
    ''' <summary>
    ''' Ruler ends follow the same logical/display split as the track-linear line. The logical pair
    ''' feeds DisplayOwnerRulerLineInfo.
    ''' </summary>
    Private _rulerStartPoint As Point? = Nothing
    Private _rulerEndPoint As Point? = Nothing
    Private _rulerStartPointRotate As Point? = Nothing
    Private _rulerEndPointRotate As Point? = Nothing

    ''' <summary>
    ''' Selection flags. Each Begin* call raises one and lowers the rest, and SelectPreviewLine
    ''' raises the flag of the newest entry left after an End* call. The mouse methods test them
    ''' with Select Case True in a fixed order, so if more than one is raised, the first tested
    ''' wins.
    ''' </summary>
    Private _isSelectTrackLinearLine As Boolean = False
    Private _isSelectAxisFlowLine As Boolean = False
    Private _isSelectRuler As Boolean = False
    Private _isSelectQuayLineFromLeftShore As Boolean = False
    Private _isSelectQuayLineFromRightShore As Boolean = False
    ''' <summary>
    ''' Holds a TrackLinearSelectMode value as an Integer. Several methods also assign the literals
    ''' 1 (FirstSelect) and 0 (NoSelect) directly, so the enum's member order must stay as it is.
    ''' </summary>
    Private _trackLinearSelectMode As Integer = TrackLinearSelectMode.NoSelect
    ''' <summary>
    ''' Last course and distance measured for each line kind. The measuring methods write them, and
    ''' the hover tooltips show them with two decimals.
    ''' </summary>
    Private _trackLinearDegreesFromAnalysis As Double = 0.0
    Private _trackLinearDegreesFromMeshOutput As Double = 0.0
    Private _rulerDegrees As Double = 0.0
    Private _trackLinearDistanceFromAnalysis As Double = 0.0
    Private _trackLinearDistanceFromMeshOutput As Double = 0.0
    Private _rulerDistance As Double = 0.0
    ''' <summary>
    ''' Drag snapshot: the mouse position at the press, the line start and the signed line size. A
    ''' line drag moves both ends by the mouse delta measured from these values, and every release
    ''' clears them.
    ''' </summary>
    Private _mousePointBeforeDrag As Point? = Nothing
    Private _trackLinearStartPointBeforeDrag As Point? = Nothing
    Private _trackLinearSizeBeforeDrag As Size? = Nothing
    ''' <summary>
    ''' Stack of DrawLineType values stored as Integers. Begin* appends, End* removes the first
    ''' equal entry, and the last remaining entry decides which mode resumes. Calling the same
    ''' Begin* twice leaves two equal entries, and one End* removes only one of them.
    ''' </summary>
    Private _lineData As List(Of Integer) = New List(Of Integer)

    ''' <summary>
    ''' Exposes the overlay, the form that actually receives the mouse input, to other code.
    ''' </summary>
    Public ReadOnly Property ViewForm As Form
        Get
            Return _viewForm
        End Get
    End Property
    ''' <summary>
    ''' The setter only stores the value; nothing is redrawn until a later DrawAllPicture or
    ''' UpdateEnsemblePointPicture. Values are ensemble numbers, turned into list positions with
    ''' myFnc.GetRangeEnsemble minus DrawStartEns.
    ''' </summary>
    Public Property SelectStartValue As Integer
        Get
            Return _selectStartValue
        End Get
        Set(ByVal value As Integer)
            _selectStartValue = value
        End Set
    End Property

    ''' <summary>
    ''' A plain stored value like SelectStartValue; TrackPointForm_Shown first sets it to the EnsNo
    ''' of the last location.
    ''' </summary>
    Public Property SelectEndValue As Integer
        Get
            Return _selectEndValue
        End Get
        Set(ByVal value As Integer)
            _selectEndValue = value
        End Set
    End Property
    ''' <summary>
    ''' 表示線の種類
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum DrawLineType
        ''' <summary>トラック直線</summary>
        TrackLinearMain
        ''' <summary>横断方向</summary>
        AxisFlowMain
        ''' <summary>断面</summary>
        TrackLinearDischarge
        ''' <summary>定規</summary>
        RulerLine
        ''' <summary>横断方向(異常値合成時)</summary>
        AxisFlowDischarge
        ''' <summary>堤防ライン(左岸)</summary>
        LeftShoreQuayLine
        ''' <summary>堤防ライン(右岸)</summary>
        RightShoreQuayLine
    End Enum

    ''' <summary>
    ''' Two-click cycle for drawing a line. NoSelect means no line mode is active; FirstSelect waits
    ''' for the press that fixes the start; LastSelect lets mouse moves drag the end until the next
    ''' press. The values 0, 1 and 2 are also written as literals elsewhere.
    ''' </summary>
    Private Enum TrackLinearSelectMode
        NoSelect
        FirstSelect
        LastSelect
    End Enum

    ''' <summary>
    ''' Prepares the overlay before the form is shown: double-buffered user painting for this form,
    ''' and an overlay that is borderless, out of the taskbar and at 10% opacity. The overlay's five
    ''' mouse events are wired to the ViewForm_* handlers, and making this form the Owner keeps the
    ''' overlay in front of it.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        _viewForm.ShowInTaskbar = False
        _viewForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        _viewForm.Opacity = 0.1
        ' The output context menu goes on the overlay only when fragLisence is set; the menu
        ' items' texts are filled in by the Load handler.
        If fragLisence Then _viewForm.ContextMenuStrip = Me.ContextMenuStrip_Output
        AddHandler _viewForm.MouseDown, AddressOf ViewForm_MouseDown
        AddHandler _viewForm.MouseMove, AddressOf ViewForm_MouseMove
        AddHandler _viewForm.MouseUp, AddressOf ViewForm_MouseUp
        AddHandler _viewForm.MouseWheel, AddressOf ViewForm_MouseWheel
        AddHandler _viewForm.DoubleClick, AddressOf ViewForm_DoubleClick

        'pictureboxの位置を設定
        TransparentPictureBox_TrackPoint.Location = New Point(0, 0)
        ' The picture box covers this form's client area, and every layer bitmap is sized from the
        ' picture box's ClientSize.
        TransparentPictureBox_TrackPoint.Size = Me.ClientSize
        _viewForm.Owner = Me
    End Sub


    '------------------------------------------ FORM ACTION -----------------------------------------------

    'アクション - Form load
    Private Sub TrackPointForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Using the background colour as TransparencyKey makes every undrawn part of the form
        ' see-through, so only the composited drawing is visible.
        Me.TransparencyKey = Me.BackColor
        ToolStripMenuItem_OutputPicture.Text = My.Resources.ToolStripMenuItem_OutputPicture
        ToolStripMenuItem_CopyPicture.Text = My.Resources.ToolStripMenuItem_CopyPicture
    End Sub
    'アクション - Form Close
    Private Sub TrackPointForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'ビューフォームを閉じる
        If _viewForm.Visible Then _viewForm.Close()
    End Sub
    'アクション - Form Shown
    Private Sub TrackPointForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'モード=VEC　でない場合処理を行う
        If fileExt <> "TVEC" Then
            '全体像表示のビューフォームを表示する
            If Pblc.TrackVectorLocationInfoList.Count <> 0 Then
                ' Runs only when location data exists: aligns the overlay, selects the whole range
                ' from 1 to the last EnsNo, allocates and draws all layers, and shows the overlay.
                _viewForm.Location = Me.Location
                _viewForm.Size = Me.Size
                _selectStartValue = 1
                _locationList = Pblc.TrackVectorLocationInfoList
                _selectEndValue = _locationList(_locationList.Count - 1).EnsNo
                '全体イメージの生成
                DrawAllPicture(True)
                ' Show activates the overlay, so this form is activated again straight after.
                _viewForm.Show()
                Me.Activate()
            End If
        End If

    End Sub

    'アクション - Move
    Private Sub TrackPointForm_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        ' Only the location follows here; size is kept in step by the Resize handler.
        _viewForm.Location = Me.Location
    End Sub

    'アクション - VisibleChanged
    Private Sub TrackPointForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' The overlay is hidden and shown together with this form, so it never stays on screen
        ' alone.
        If Me.Visible = False Then
            If _viewForm.Visible Then _viewForm.Hide()
        Else
            If _viewForm.Visible = False Then _viewForm.Show()
        End If
    End Sub

    'アクション - Resize
    Private Sub TrackPointForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A new size needs layer bitmaps of the new client size, hence DrawAllPicture(True).
        _viewForm.Size = Me.Size
        TransparentPictureBox_TrackPoint.Size = Me.ClientSize
        DrawAllPicture(True)
    End Sub
    '------------------------------------------ PICUTERBOX ACTION -----------------------------------------------
    Private Sub ViewForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Any exception from hover, rubber-band or drag handling is logged and swallowed, so later
        ' mouse events still run.
        Try
            MouseMovePicturebox(e.X, e.Y)
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
    End Sub

    Private Sub ViewForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' Only the left button starts selection or dragging; other buttons leave all state
            ' unchanged.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                MouseDownPicturebox(e.X, e.Y)
            End If
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
    End Sub

    Private Sub ViewForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' A map drag is committed only on release. BT mode recomputes XY first and every other
            ' mode takes the GGA path, and then the main picture and all layers are redrawn.
            If _isDragingMap Then
                'background drag
                If _MainForm.RadioButtonDrawBT.Checked Then
                    RedrawTrackVectorFromMouseUp_BTXY()
                Else
                    RedrawTrackVectorFromMouseUp_GGA()
                End If
                ' Assumes the owner is the main form when a map drag ends; CType throws for any
                ' other owner type, and the catch below logs that.
                Dim form As VAt._MainForm = CType(Me.Owner, VAt._MainForm)
                form.PictureBox_TrackVector.Image = classDrawTrackVector.RedrawVectorPicture()
                DrawAllPicture()
            End If
            ' All drag state is cleared on every release, including releases that had no drag, so
            ' the next press starts fresh. The base corners are cleared only after the recompute
            ' above, which reads them.
            _isDragingEnsembleStart = False
            _isDragingEnsembleEnd = False
            _isDragingMap = False
            _isDragingLinearLineAnalysis = False
            _isDragingLinearLineMeshOutput = False
            _mousePointBeforeDrag = Nothing
            _trackLinearStartPointBeforeDrag = Nothing
            _trackLinearSizeBeforeDrag = Nothing
            _baseRightTopLatLng = Nothing
            _baseLeftBottomLatLng = Nothing
            _viewForm.Cursor = Cursors.Default
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
    End Sub

    Private Sub ViewForm_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Wheel zoom on the overlay works only when FragMouseWheel is set and the map background
        ' checkbox is off.
        If _mdlRealTimeMode.FragMouseWheel Then
            Dim cnt As Integer
            ' One standard wheel notch is 120 units, so cnt counts notches. Assigning the quotient
            ' to an Integer rounds it, so a half notch (Delta 60) gives 0 and does nothing.
            cnt = e.Delta / 120

            ' The zoom levels are read back from the main form's text boxes by implicit conversion
            ' each time, so those boxes hold the current level.
            nowZoomLevel = _MainForm.TextBox_NowZoomlevel_now.Text
            FullScaleLevel = _MainForm.TextBox_FullScaleLavel.Text

            If _MainForm.CheckBox_TrackVectorMap.Checked = False Then
                Select Case cnt
                    Case Is > 0
                        ' Zooming in steps by one while the level is below 69. If SetZoomLatLng
                        ' returns False, the step is undone and nothing is redrawn. Zooming out
                        ' steps down only while above 4, so these paths never move the level past
                        ' 69 or below 4.
                        If 69 > nowZoomLevel Then
                            nowZoomLevel += +1
                            If MainFormAction.SetZoomLatLng = False Then
                                nowZoomLevel -= 1
                                Exit Sub
                            End If
                            classDrawTrackVector.DrawTrackVector(False)
                            ' After the main picture is redrawn, the track point form held by
                            ' _mdlClicAction, when visible, reloads its location list and layers
                            ' through RedrawForm.
                            If _mdlClicAction._trackPointForm IsNot Nothing Then
                                If _mdlClicAction._trackPointForm.Visible Then
                                    _mdlClicAction._trackPointForm.RedrawForm()
                                End If
                            End If
                        End If
                    Case Is < 0
                        If nowZoomLevel > 4 Then
                            nowZoomLevel += -1
                            MainFormAction.SetZoomLatLng()
                            classDrawTrackVector.DrawTrackVector(False)
                            If _mdlClicAction._trackPointForm IsNot Nothing Then
                                If _mdlClicAction._trackPointForm.Visible Then
                                    _mdlClicAction._trackPointForm.RedrawForm()
                                End If
                            End If
                        End If
                End Select
            End If
        End If

    End Sub
    Private Sub ViewForm_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Opens the vector drawing settings form when FragconfigVec is set. Testing the My.Forms
        ' backing field first checks for an existing form without creating the default instance;
        ' an existing visible form is only activated.
        If _mdlRealTimeMode.FragconfigVec Then
            If My.Forms.m_cfgVectorDraw IsNot Nothing Then
                If cfgVectorDraw.Visible Then
                    cfgVectorDraw.Activate()
                Else
                    cfgVectorDraw.Show()
                End If
            Else
                cfgVectorDraw.Show()
            End If
        End If

    End Sub

    Private Sub ToolStripMenuItem_OutputPicture_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_OutputPicture.Click
        ' In text mode, images go straight into BinFPath. Otherwise they go into an Image folder
        ' under a subfolder named by FileOutput.GetOutputFileName, and that folder is created if
        ' missing before anything is written.
        If _MainForm.CheckBox_TextModeSelect.Checked Then
            FileOutput.ImageOutputFolderPath = BinFPath
        Else
            FileOutput.ImageOutputFolderPath = System.IO.Path.Combine(BinFPath, FileOutput.GetOutputFileName())
            FileOutput.ImageOutputFolderPath = System.IO.Path.Combine(FileOutput.ImageOutputFolderPath, "Image")
        End If

        If Not System.IO.Directory.Exists(FileOutput.ImageOutputFolderPath) Then
            System.IO.Directory.CreateDirectory(FileOutput.ImageOutputFolderPath)
        End If
        FileOutputPicture.OutputSinglePictureData(OutputPictureType.TrackVector, False, False)
    End Sub

    Private Sub ToolStripMenuItem_CopyPicture_click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_CopyPicture.Click
        ' Copies the same TrackVector picture that the output item writes, with the same two False
        ' flags.
        FileOutputPicture.CopyPicture(OutputPictureType.TrackVector, False, False)
    End Sub


    '-- TrackLinear 選択モード　で使用 ----------------------------------------
    Public Sub BeginTrackLinearLineSelect(ByVal isDischarge As Boolean)
        ' Enters track-linear mode. Only its flag stays raised, the cycle is armed at FirstSelect
        ' and the previous measurement is reset. The DrawLineType pushed below later tells
        ' DisplayOwnerTrackLinearLineInfo whether the discharge or main variant is active.
        _isSelectTrackLinearLine = True
        _isSelectAxisFlowLine = False
        _isSelectRuler = False
        _isSelectQuayLineFromLeftShore = False
        _isSelectQuayLineFromRightShore = False
        _isCallOfDischarge = isDischarge
        _trackLinearSelectMode = TrackLinearSelectMode.FirstSelect
        _trackLinearDistanceFromAnalysis = 0.0
        _trackLinearDegreesFromAnalysis = 0.0

        If isDischarge Then
            _lineData.Add(DrawLineType.TrackLinearDischarge)
        Else
            _lineData.Add(DrawLineType.TrackLinearMain)
        End If


    End Sub

    '-- TrackLinear 選択モード　で使用パターン2-----------------------------------------
    Public Sub EndTrackLinearLineSelect(ByVal isDischarge As Boolean)
        ' Leaves track-linear mode. Both logical and display ends are dropped so the line
        ' disappears, and its entry is popped. With no owner, the redraw and mode update are
        ' skipped; an owner of another type makes CType throw.
        _trackLinearStartPoint = Nothing
        _trackLinearEndPoint = Nothing
        _trackLinearStartPointRotate = Nothing
        _trackLinearEndPointRotate = Nothing

        If isDischarge Then
            _lineData.Remove(DrawLineType.TrackLinearDischarge)
        Else
            _lineData.Remove(DrawLineType.TrackLinearMain)
        End If

        _isSelectTrackLinearLine = False
        Dim form As _MainForm = CType(Me.Owner, _MainForm)
        If form IsNot Nothing Then
            UpdateTrackLinearLinePicture()
            SelectPreviewLine()
            ' If another line kind is still stacked, the cycle restarts at FirstSelect for it. If
            ' none is left, NoSelect hands presses back to handle grabbing and map dragging.
            If _lineData.Count > 0 Then
                _trackLinearSelectMode = 1
            Else
                _trackLinearSelectMode = 0
            End If

        End If
    End Sub

    '-- AxisFlow 選択モード　で使用 ----------------------------------------
    Public Sub BeginAxisFlowLineSelect(ByVal isDischarge As Boolean)
        ' Axis-flow counterpart of BeginTrackLinearLineSelect; it resets the mesh-output
        ' measurement, and the literal 1 is FirstSelect.
        _isSelectAxisFlowLine = True
        _isSelectTrackLinearLine = False
        _isSelectRuler = False
        _isSelectQuayLineFromLeftShore = False
        _isSelectQuayLineFromRightShore = False
        _isCallOfDischarge = isDischarge
        _trackLinearSelectMode = 1
        _trackLinearDistanceFromMeshOutput = 0.0
        _trackLinearDegreesFromMeshOutput = 0.0

        If isDischarge Then
            _lineData.Add(DrawLineType.AxisFlowDischarge)
        Else
            _lineData.Add(DrawLineType.AxisFlowMain)
        End If

    End Sub

    '-- AxisFlow 選択モード　で使用パターン2-----------------------------
    Public Sub EndAxisFlowLineSelect(ByVal isDischarge As Boolean)

        ' Mirrors EndTrackLinearLineSelect for the axis-flow line, but redraws and updates the
        ' mode without checking the owner.
        _axisFlowStartPoint = Nothing
        _axisFlowEndPoint = Nothing
        _axisFlowStartPointRotate = Nothing
        _axisFlowEndPointRotate = Nothing

        If isDischarge Then
            _lineData.Remove(DrawLineType.AxisFlowDischarge)
        Else
            _lineData.Remove(DrawLineType.AxisFlowMain)
        End If
        _isSelectAxisFlowLine = False
        UpdateTrackLinearLinePicture()
        SelectPreviewLine()
        If _lineData.Count > 0 Then
            _trackLinearSelectMode = 1
        Else
            _trackLinearSelectMode = 0
        End If

    End Sub

    '-- 定規 選択モード　で使用----------------------------------------
    Public Sub BeginRulerLineSelect()
        ' Ruler mode has no discharge variant. It pushes RulerLine and resets the ruler
        ' measurement.
        _isSelectRuler = True
        _isSelectTrackLinearLine = False
        _isSelectAxisFlowLine = False
        _isSelectQuayLineFromLeftShore = False
        _isSelectQuayLineFromRightShore = False
        _trackLinearSelectMode = 1
        _rulerDistance = 0.0
        _rulerDegrees = 0.0

        _lineData.Add(DrawLineType.RulerLine)
    End Sub

    '-- 定規 選択モード　で使用----------------------------------------
    Public Sub EndRulerLineSelect()
        ' Drops both ruler point pairs and redraws so the ruler vanishes, then pops RulerLine and
        ' restores any earlier mode.
        _isSelectRuler = False
        _rulerStartPoint = Nothing
        _rulerEndPoint = Nothing
        _rulerStartPointRotate = Nothing
        _rulerEndPointRotate = Nothing

        UpdateTrackLinearLinePicture()

        _lineData.Remove(DrawLineType.RulerLine)
        SelectPreviewLine()
        If _lineData.Count > 0 Then
            _trackLinearSelectMode = 1
        Else
            _trackLinearSelectMode = 0
        End If

    End Sub

    '-- 堤防バンク入力 選択モード　で使用----------------------------------------
    Public Sub BeginQuayLineSelectFromLeftShore()
        ' Left-bank quay mode. Earlier quay points are kept until the first press of the cycle
        ' replaces them.
        _isSelectTrackLinearLine = False
        _isSelectAxisFlowLine = False
        _isSelectRuler = False
        _isSelectQuayLineFromLeftShore = True
        _isSelectQuayLineFromRightShore = False
        _trackLinearSelectMode = 1

        _lineData.Add(DrawLineType.LeftShoreQuayLine)
    End Sub
    '-- 堤防バンク入力 選択モード　で使用----------------------------------------
    Public Sub BeginQuayLineSelectFromRightShore()
        ' Right-bank counterpart; only the right-bank flag stays raised.
        _isSelectTrackLinearLine = False
        _isSelectAxisFlowLine = False
        _isSelectRuler = False
        _isSelectQuayLineFromLeftShore = False
        _isSelectQuayLineFromRightShore = True
        _trackLinearSelectMode = 1

        _lineData.Add(DrawLineType.RightShoreQuayLine)
    End Sub


    '-- 堤防バンク入力 選択モード　で使用----------------------------------------
    Public Sub EndQuayLineSelect()
        ' Ends both quay modes at once. It clears the local quay points and the shared shore and
        ' cross values used by configDischargeAction, redraws so the lines vanish, and pops both
        ' entries.
        _isSelectQuayLineFromLeftShore = False
        _isSelectQuayLineFromRightShore = False
        _quayLineStartPointFromLeftShore = Nothing
        _quayLineEndPointFromLeftShore = Nothing
        _quayLineStartPointFromRightShore = Nothing
        _quayLineEndPointFromRightShore = Nothing
        LeftShoreStartPoint = Nothing
        LeftShoreEndPoint = Nothing
        LeftCrossStartPoint = Nothing
        LeftCrossEndPoint = Nothing
        RightShoreStartPoint = Nothing
        RightShoreEndPoint = Nothing
        RightCrossStartPoint = Nothing
        RightCrossEndPoint = Nothing

        UpdateTrackLinearLinePicture()
        _lineData.Remove(DrawLineType.LeftShoreQuayLine)
        _lineData.Remove(DrawLineType.RightShoreQuayLine)
        SelectPreviewLine()
        If _lineData.Count > 0 Then
            _trackLinearSelectMode = 1
        Else
            _trackLinearSelectMode = 0
        End If

    End Sub
    '-- 堤防バンク入力 選択モード　で使用----------------------------------------
    Public Sub EndQuayLineSelectFromLeftShore()
        ' Clears only the left-bank quay state; the right-bank line and its shared values stay in
        ' place.
        _isSelectQuayLineFromLeftShore = False
        _quayLineStartPointFromLeftShore = Nothing
        _quayLineEndPointFromLeftShore = Nothing
        LeftShoreStartPoint = Nothing
        LeftShoreEndPoint = Nothing
        LeftCrossStartPoint = Nothing
        LeftCrossEndPoint = Nothing

        UpdateTrackLinearLinePicture()
        _lineData.Remove(DrawLineType.LeftShoreQuayLine)
        SelectPreviewLine()
        If _lineData.Count > 0 Then
            _trackLinearSelectMode = 1
        Else
            _trackLinearSelectMode = 0
        End If

    End Sub

    '-- 堤防バンク入力 選択モード　で使用----------------------------------------
    Public Sub EndQuayLineSelectFromRightShore()

        ' Right-bank counterpart of EndQuayLineSelectFromLeftShore; the left-bank state stays in
        ' place.
        _isSelectQuayLineFromRightShore = False

        _quayLineStartPointFromRightShore = Nothing

        _quayLineEndPointFromRightShore = Nothing

        RightShoreStartPoint = Nothing
        RightShoreEndPoint = Nothing
        RightCrossStartPoint = Nothing
        RightCrossEndPoint = Nothing

        UpdateTrackLinearLinePicture()
        _lineData.Remove(DrawLineType.RightShoreQuayLine)
        SelectPreviewLine()
        If _lineData.Count > 0 Then
            _trackLinearSelectMode = 1
        Else
            _trackLinearSelectMode = 0
        End If

    End Sub

    '-- モード遷移途中確認　flagの削除等----------------------------------------
    Private Sub SelectPreviewLine()
        ' After an End* call, raises the flag for the newest line kind still listed so that mode
        ' resumes. Example: starting the ruler during axis-flow mode gives [AxisFlowMain,
        ' RulerLine]; ending the ruler leaves AxisFlowMain last, so _isSelectAxisFlowLine is
        ' raised again. An empty list changes nothing.
        If _lineData.Count > 0 Then
            Select Case _lineData.Last
                Case DrawLineType.TrackLinearMain, DrawLineType.TrackLinearDischarge
                    _isSelectTrackLinearLine = True
                Case DrawLineType.AxisFlowMain, DrawLineType.AxisFlowDischarge
                    _isSelectAxisFlowLine = True
                Case DrawLineType.RulerLine
                    _isSelectRuler = True

                Case DrawLineType.LeftShoreQuayLine
                    _isSelectQuayLineFromLeftShore = True

                Case DrawLineType.RightShoreQuayLine
                    _isSelectQuayLineFromRightShore = True
                ' Any other value returns without raising a flag.
                Case Else
                    Return
            End Select


        End If


    End Sub
    ''' <summary>
    ''' Redraws every layer and composites them in a fixed order: track, ensemble or real-time icon,
    ''' Kyorihyou marks when Frag28 is set, then user lines on top. The composite is cleared to
    ''' White and then White is made transparent, so any pure White pixel drawn by a layer also
    ''' disappears. Call it with isResize True first, since all layer bitmaps start as Nothing.
    ''' </summary>
    Private Sub DrawAllPicture(Optional ByVal isResize As Boolean = False)
        If isResize Then
            _totalBitmap = New Bitmap(Me.TransparentPictureBox_TrackPoint.ClientSize.Width, Me.TransparentPictureBox_TrackPoint.ClientSize.Height)
        End If

        DrawTrackPointPicture(isResize)
        ' boo_realtimemode picks between the ship icon at the end ensemble and the start/end
        ' circles; both write the ensemble layer.
        If boo_realtimemode Then
            DrawRealTimeMode(isResize)
        Else
            DrawEnsemblePointPicture(isResize)
        End If
        If Frag28 Then
            ' DrawSaUganKyoriHyou allocates a fresh bitmap on every call, so it needs no isResize
            ' argument.
            DrawSaUganKyoriHyou()
        End If
        DrawTrackLinearLinePicture(isResize)

        Using grf As Graphics = Graphics.FromImage(_totalBitmap)
            grf.Clear(Color.White)
            grf.DrawImage(_trackBitmap, 0, 0)
            grf.DrawImage(_ensemblePointBitmap, 0, 0)
            If Frag28 Then
                grf.DrawImage(KyorihyouBitmap, 0, 0)
            End If
            grf.DrawImage(_linearLineBitmap, 0, 0)
        End Using
        _totalBitmap.MakeTransparent(Color.White)
        Me.TransparentPictureBox_TrackPoint.Image = _totalBitmap
        Me.TransparentPictureBox_TrackPoint.Redraw()
    End Sub
    ''' <summary>
    ''' なんもかかん画像を生成
    ''' </summary>
    Private Sub DrawTransparentPicture()
        ' Blanks only the composite. The layer bitmaps keep their content, so the next composite
        ' brings everything back.
        Using grf As Graphics = Graphics.FromImage(_totalBitmap)
            grf.Clear(Color.White)
        End Using
        _totalBitmap.MakeTransparent(Color.White)
        Me.TransparentPictureBox_TrackPoint.Image = _totalBitmap
        Me.TransparentPictureBox_TrackPoint.Redraw()
    End Sub
    ''' <summary>
    ''' Redraws only the ensemble and Kyorihyou layers before compositing, which keeps handle
    ''' dragging from redrawing the lines on every move. It always draws the handle circles, even in
    ''' real-time mode.
    ''' </summary>
    Private Sub UpdateEnsemblePointPicture(Optional ByVal isResize As Boolean = False)
        If isResize Then
            _totalBitmap = New Bitmap(Me.TransparentPictureBox_TrackPoint.ClientSize.Width, Me.TransparentPictureBox_TrackPoint.ClientSize.Height)
        End If

        DrawEnsemblePointPicture(isResize)
        If Frag28 Then
            DrawSaUganKyoriHyou()
        End If
        Using grf As Graphics = Graphics.FromImage(_totalBitmap)
            grf.Clear(Color.White)
            grf.DrawImage(_trackBitmap, 0, 0)
            grf.DrawImage(_ensemblePointBitmap, 0, 0)
            If Frag28 Then
                grf.DrawImage(KyorihyouBitmap, 0, 0)
            End If
            grf.DrawImage(_linearLineBitmap, 0, 0)
        End Using
        _totalBitmap.MakeTransparent(Color.White)
        Me.TransparentPictureBox_TrackPoint.Image = _totalBitmap
        Me.TransparentPictureBox_TrackPoint.Redraw()
    End Sub

    ''' <summary>
    ''' Redraws only the user line layer and recomposites; the other layers are reused as they are,
    ''' so they must already exist.
    ''' </summary>
    Private Sub UpdateTrackLinearLinePicture(Optional ByVal isResize As Boolean = False)
        If isResize Then
            _totalBitmap = New Bitmap(Me.TransparentPictureBox_TrackPoint.ClientSize.Width, Me.TransparentPictureBox_TrackPoint.ClientSize.Height)
        End If
        DrawTrackLinearLinePicture(isResize)
        Using grf As Graphics = Graphics.FromImage(_totalBitmap)
            grf.Clear(Color.White)
            grf.DrawImage(_trackBitmap, 0, 0)
            grf.DrawImage(_ensemblePointBitmap, 0, 0)
            If Frag28 Then
                grf.DrawImage(KyorihyouBitmap, 0, 0)
            End If
            grf.DrawImage(_linearLineBitmap, 0, 0)
        End Using
        _totalBitmap.MakeTransparent(Color.White)
        Me.TransparentPictureBox_TrackPoint.Image = _totalBitmap
        Me.TransparentPictureBox_TrackPoint.Redraw()
    End Sub

    ''' <summary>
    ''' The track layer is only cleared and made transparent here, but it keeps its place in the
    ''' compositing order.
    ''' </summary>
    Private Sub DrawTrackPointPicture(Optional ByVal isResize As Boolean = False)
        If isResize Then
            _trackBitmap = New Bitmap(Me.TransparentPictureBox_TrackPoint.ClientSize.Width, Me.TransparentPictureBox_TrackPoint.ClientSize.Height)
        End If
        Using grf As Graphics = Graphics.FromImage(_trackBitmap)
            grf.Clear(Color.White)
        End Using
        _trackBitmap.MakeTransparent(Color.White)
    End Sub

    ''' <summary>
    ''' Draws the start and end handle circles only when text mode is off, ensemble display is on
    ''' and combo mode is off. A value maps to index GetRangeEnsemble(value) − DrawStartEns; for
    ''' example, 120 from GetRangeEnsemble and DrawStartEns 100 give index 20, which is drawn only
    ''' when the list holds at least 21 locations. Any exception is swallowed.
    ''' </summary>
    Private Sub DrawEnsemblePointPicture(Optional ByVal isResize As Boolean = False)
        Try
            If isResize Then
                _ensemblePointBitmap = New Bitmap(Me.TransparentPictureBox_TrackPoint.ClientSize.Width, Me.TransparentPictureBox_TrackPoint.ClientSize.Height)
            End If
            Using grf As Graphics = Graphics.FromImage(_ensemblePointBitmap)
                grf.Clear(Color.White)
                If _MainForm.CheckBox_TextModeSelect.Checked = False Then
                    If _MainForm.CheckBox_DisplayEnsembleSelect.Checked Then
                        '開始　終端
                        If Not _MainForm.RadioButtonDrawCombo.Checked Then
                            If 0 < _locationList.Count Then
                                Dim indexStartLocation As Integer = myFnc.GetRangeEnsemble(_selectStartValue) - DrawStartEns
                                If 0 <= indexStartLocation AndAlso indexStartLocation <= _locationList.Count - 1 Then
                                    DrawEnsemblePointCircle(grf, COLOR_START_ENSEMBLE, _locationList(indexStartLocation))
                                End If
                                Dim indexEndLocation As Integer = myFnc.GetRangeEnsemble(_selectEndValue) - DrawStartEns
                                If 0 <= indexEndLocation AndAlso indexEndLocation <= _locationList.Count - 1 Then
                                    DrawEnsemblePointCircle(grf, COLOR_END_ENSEMBLE, _locationList(indexEndLocation))
                                End If

                            End If
                        End If

                    End If
                End If
            End Using
            _ensemblePointBitmap.MakeTransparent(Color.White)
        Catch
        End Try

    End Sub
    ''' <summary>左岸・右岸距離標描画</summary>
    Public Sub DrawSaUganKyoriHyou(Optional ByVal isResize As Boolean = False)
        ' Places the Sagan and Ugan points. Each point's latitude and longitude offsets from the
        ' first GGA fix are measured with GetDistance and scaled by 1852. The east offset is added
        ' to _startX and the north offset to _startY, and the result is turned by VectorRotate
        ' about the centre and scaled by the draw pitch. Then come circles, a tick for each bank
        ' distance and a dashed link; any exception is swallowed.
        Try
            '表層に関してはPblc.TrackVectorLocationInfoListにて描画
            KyorihyouBitmap = New Bitmap(TransparentPictureBox_TrackPoint.ClientSize.Width, TransparentPictureBox_TrackPoint.ClientSize.Height)
            KyoriHyouList.Clear()

            Using grf As Graphics = Graphics.FromImage(KyorihyouBitmap)
                grf.Clear(Color.White)

                Dim Kyori As New KyoriHyouinfoClass()
                Kyori.Lat = DanmenHeaderData_SaganLat
                Kyori.Lng = DanmenHeaderData_SaganLng
                Dim x1 As Double = (myFnc.GetDistance(finalData.GgaLat(0), finalData.GgaLog(0), DanmenHeaderData_SaganLat, finalData.GgaLog(0), True) * 1852)
                Dim y1 As Double = (myFnc.GetDistance(finalData.GgaLat(0), finalData.GgaLog(0), finalData.GgaLat(0), DanmenHeaderData_SaganLng, True) * 1852)
                ' GetDistance gives no sign, so the sign comes from comparing coordinates: south
                ' of the first fix makes the north offset negative, and west makes the east offset
                ' negative.
                If DanmenHeaderData_SaganLat < finalData.GgaLat(0) Then
                    x1 *= -1
                End If
                If DanmenHeaderData_SaganLng < finalData.GgaLog(0) Then
                    y1 *= -1
                End If
                Dim x3 As Single = myFnc.CalcRotateMatrixFromX((classDrawTrackVector._startX + y1), (classDrawTrackVector._startY + x1), TrackVectorInfo.VectorRotate, classDrawTrackVector._centerX, classDrawTrackVector._centerY)
                Dim y3 As Single = myFnc.CalcRotateMatrixFromY((classDrawTrackVector._startX + y1), (classDrawTrackVector._startY + x1), TrackVectorInfo.VectorRotate, classDrawTrackVector._centerX, classDrawTrackVector._centerY)
                Dim x2 As Single = (x3 * classDrawTrackVector._drawPitchX)
                ' Screen Y grows downward, so the scaled Y is subtracted from the track picture
                ' height to put north at the top.
                Dim y2 As Single = (classDrawTrackVector._trackLinePicture.Height - (y3 * classDrawTrackVector._drawPitchY))
                Kyori.X = x2
                Kyori.Y = y2
                KyoriHyouList.Add(Kyori)

                ' Second entry, built the same way for the Ugan point. The drawing below reads
                ' indexes 0 and 1, so the list must end with exactly these two entries.
                Kyori = New KyoriHyouinfoClass()
                Kyori.Lat = DanmenHeaderData_UganLat
                Kyori.Lng = DanmenHeaderData_UganLng

                Dim x1_ As Double = (myFnc.GetDistance(finalData.GgaLat(0), finalData.GgaLog(0), DanmenHeaderData_UganLat, finalData.GgaLog(0), True) * 1852)
                Dim y1_ As Double = (myFnc.GetDistance(finalData.GgaLat(0), finalData.GgaLog(0), finalData.GgaLat(0), DanmenHeaderData_UganLng, True) * 1852)
                If DanmenHeaderData_UganLat < finalData.GgaLat(0) Then
                    x1_ *= -1
                End If
                If DanmenHeaderData_UganLng < finalData.GgaLog(0) Then
                    y1_ *= -1
                End If
                Dim x3_ As Single = myFnc.CalcRotateMatrixFromX((classDrawTrackVector._startX + y1_), (classDrawTrackVector._startY + x1_), TrackVectorInfo.VectorRotate, classDrawTrackVector._centerX, classDrawTrackVector._centerY)
                Dim y3_ As Single = myFnc.CalcRotateMatrixFromY((classDrawTrackVector._startX + y1_), (classDrawTrackVector._startY + x1_), TrackVectorInfo.VectorRotate, classDrawTrackVector._centerX, classDrawTrackVector._centerY)
                Dim x2_ As Single = (x3_ * classDrawTrackVector._drawPitchX)
                Dim y2_ As Single = (classDrawTrackVector._trackLinePicture.Height - (y3_ * classDrawTrackVector._drawPitchY))
                Kyori.X = x2_
                Kyori.Y = y2_
                KyoriHyouList.Add(Kyori)

                DrawKyorihyouCircle(grf, Color.Blue, KyoriHyouList(0))
                DrawKyorihyouCircle(grf, Color.Green, KyoriHyouList(1))
                ' Both ticks are measured from the Sagan point along the Sagan-to-Ugan bearing,
                ' one at the Sagan distance and one at the Ugan distance.
                DrawKijunGlid(grf, Color.Blue, KyoriHyouList(0), KyoriHyouList(1), DanmenHeaderData_SAGANKYORI)
                DrawKijunGlid(grf, Color.Green, KyoriHyouList(0), KyoriHyouList(1), DanmenHeaderData_UGANKYORI)
                DrawKijunLine(grf, Color.Aqua, KyoriHyouList(0), KyoriHyouList(1))
            End Using

            KyorihyouBitmap.MakeTransparent(Color.White)

        Catch
        End Try

    End Sub




    ''' <summary>
    ''' Real-time layer. It draws the ship icon at the location of the selection end, turned by the
    ''' heading for _selectEndValue − 1 minus the offset typed in Form_Offset. A second line shows
    ''' the course taken from the previous location.
    ''' </summary>
    Private Sub DrawRealTimeMode(Optional ByVal isResize As Boolean = False)
        '船首方位オフセット
        Dim headingOffset As Single
        ' TryParse leaves headingOffset at 0 when the text is not a number, so no heading offset
        ' is applied in that case.
        Single.TryParse(Form_Offset.TextBox_Bhoui.Text, headingOffset)
        If isResize Then
            _ensemblePointBitmap = New Bitmap(Me.TransparentPictureBox_TrackPoint.ClientSize.Width, Me.TransparentPictureBox_TrackPoint.ClientSize.Height)
        End If
        Using grf As Graphics = Graphics.FromImage(_ensemblePointBitmap)
            grf.Clear(Color.White)
            If Not _MainForm.RadioButtonDrawCombo.Checked Then
                If 0 < _locationList.Count Then
                    Dim indexStartLocation As Integer = myFnc.GetRangeEnsemble(_selectStartValue) - DrawStartEns
                    Dim indexEndLocation As Integer = myFnc.GetRangeEnsemble(_selectEndValue) - DrawStartEns

                    Dim shipHeading As Double = GetCordinateHeadingValue(_selectEndValue - 1) - headingOffset
                    Dim shipDir As Double

                    ' Course over ground from the previous drawn position to the end position. Y
                    ' is negated because screen Y grows downward. With the end at the first drawn
                    ' position or past the last one there is no pair to take, so the course is 0.
                    If indexEndLocation >= 1 AndAlso indexEndLocation <= _locationList.Count - 1 Then
                        Dim x As Double = _locationList(indexEndLocation).X - _locationList(indexEndLocation - 1).X
                        Dim y As Double = -(_locationList(indexEndLocation).Y - _locationList(indexEndLocation - 1).Y)
                        shipDir = myFnc.Fun_Ryuukou(x, y)
                    Else
                        shipDir = 0
                    End If

                    ' The icon is drawn only when the end index falls inside the list; otherwise
                    ' the layer stays blank.
                    If 0 <= indexEndLocation AndAlso indexEndLocation <= _locationList.Count - 1 Then
                        DrawShipIcon(grf, COLOR_END_ENSEMBLE, _locationList(indexEndLocation), shipHeading, shipDir)

                    End If
                End If
            End If

        End Using
        _ensemblePointBitmap.MakeTransparent(Color.White)
    End Sub
    ''' <summary>
    ''' Draws the hull outline and a heading line turned by ShipHeading + 180, then resets and draws
    ''' a course line turned by shipDir + 180. GDI+ rotates clockwise on screen and the bow lies
    ''' along local +Y (downward), so the extra 180 makes an angle of 0 point up. Plain background
    ''' uses 2 px blue and green pens; over a map image it uses 3 px cyan and yellow.
    ''' </summary>
    Private Sub DrawShipIcon(ByRef grf As Graphics, ByVal lineColor As Color, ByVal locationInfo As TrackVectorLocationInfoClass, ByVal ShipHeading As Double, ByVal shipDir As Double)

        Dim modeBackGround As Integer
        ' Mode 2 needs both the map background checkbox and a loaded background image; otherwise
        ' the plain-background colours are used.
        If _MainForm.CheckBox_TrackVectorMap.Checked And TrackVectorBackImage IsNot Nothing Then
            modeBackGround = 2
        Else
            modeBackGround = 1
        End If


        Dim size As Size = New Size(10, 10)
        Dim rectangle As New PointF

        rectangle.X = CSng(locationInfo.X - size.Width / 2)
        rectangle.Y = CSng(locationInfo.Y - size.Height / 2)
        If _MainForm.VScrollBar_Magnetic.Visible Then
            rectangle.X -= _MainForm.VScrollBar_Magnetic.Width
        End If
        Dim circleRectangleF As New RectangleF(rectangle, size)
        Dim p As New Pen(lineColor, 3)
        '船を回転させる
        grf.TranslateTransform(locationInfo.X, locationInfo.Y)
        grf.ScaleTransform(1, 1)
        grf.RotateTransform(ShipHeading + 180)

        Dim iconUnit As Single
        Dim i As Integer
        iconUnit = 15

        ' Hull in units of iconUnit (15 px): 15 px wide, from y = -15 at the stern to y = 22.5 at the
        ' bow tip. The direction line built from cntr2 and ygen2 runs from y = -15 to y = 150.
        Dim cntr As Single() = New Single() {0, 0.5, 0.5, 0.5, 0, -0.5, -0.5, -0.5, 0}
        Dim ygen As Single() = New Single() {1.5, 0.7, 0, -1, -1, -1, 0, 0.7, 1.5}
        Dim cntr2 As Single() = New Single(1) {0, 0}
        Dim ygen2 As Single() = New Single() {-1, 10}
        Dim pnt As PointF() = New PointF(cntr.Length - 1) {}
        Dim pnt2 As PointF() = New PointF(1) {}
        Dim sf As New StringFormat()
        Dim pn As Pen

        If modeBackGround = 1 Then
            Dim lineColorBlue As Brush = Brushes.Blue
            pn = New Pen(lineColorBlue, 2)
        Else
            Dim lineColorCyan As Brush = Brushes.Cyan
            pn = New Pen(lineColorCyan, 3)
        End If

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        '船をデザイン処理
        For i = 0 To cntr.Length - 1
            pnt(i).X = iconUnit * cntr(i)
            pnt(i).Y = iconUnit * ygen(i)
        Next

        '方向のライン
        pnt2(0).X = iconUnit * cntr2(0)
        pnt2(0).Y = iconUnit * ygen2(0)
        '方向のライン
        pnt2(1).X = iconUnit * cntr2(1)
        pnt2(1).Y = iconUnit * ygen2(1)

        grf.DrawPolygon(pn, pnt)
        grf.DrawLine(pn, pnt2(0), pnt2(1)) '方向のライン

        grf.ResetTransform()

        ' pntDir gets the same coordinates as pnt2, so the course line has the heading line's
        ' shape and differs only in its rotation.
        Dim pntDir As PointF() = New PointF(1) {}

        Dim pnDir As Pen
        If modeBackGround = 1 Then
            Dim lineColorGreen As Brush = Brushes.Green
            pnDir = New Pen(lineColorGreen, 2)
        Else
            Dim lineColorYellow As Brush = Brushes.Yellow
            pnDir = New Pen(lineColorYellow, 3)
        End If
        grf.TranslateTransform(locationInfo.X, locationInfo.Y)
        grf.ScaleTransform(1, 1)
        grf.RotateTransform(shipDir + 180)

        '方向のライン
        pntDir(0).X = iconUnit * cntr2(0)
        pntDir(0).Y = iconUnit * ygen2(0)
        '方向のライン
        pntDir(1).X = iconUnit * cntr2(1)
        pntDir(1).Y = iconUnit * ygen2(1)
        grf.DrawLine(pnDir, pnt2(0), pnt2(1)) '方向のライン
        grf.ResetTransform()
    End Sub
    ''' <summary>
    ''' Draws every line whose two display points both exist: track-linear in Green, axis-flow in
    ''' Blue, both quay lines, the cross support lines and the ruler. The layer is cleared to Gray
    ''' and keyed on Gray, so a Gray line would vanish.
    ''' </summary>
    Private Sub DrawTrackLinearLinePicture(Optional ByVal isResize As Boolean = False)
        If isResize Then
            _linearLineBitmap = New Bitmap(Me.TransparentPictureBox_TrackPoint.ClientSize.Width, Me.TransparentPictureBox_TrackPoint.ClientSize.Height)
        End If
        Using grf As Graphics = Graphics.FromImage(_linearLineBitmap)
            grf.Clear(Color.Gray)

            '-- トラック直線表示 -- 
            If _trackLinearStartPointRotate.HasValue AndAlso _trackLinearEndPointRotate.HasValue Then
                DrawTrackLinearLine(grf, Color.Green, _trackLinearStartPointRotate.Value, _trackLinearEndPointRotate.Value)
            End If
            '-- 横断方向表示 -- 
            If _axisFlowStartPointRotate.HasValue AndAlso _axisFlowEndPointRotate.HasValue Then
                DrawTrackLinearLine(grf, Color.Blue, _axisFlowStartPointRotate.Value, _axisFlowEndPointRotate.Value)
            End If
            '-- 堤防ライン -- 
            If _quayLineStartPointFromLeftShore.HasValue AndAlso _quayLineEndPointFromLeftShore.HasValue Then
                DrawQuayLine(grf, COLOR_LEFT_SHORE_LINE, _quayLineStartPointFromLeftShore.Value, _quayLineEndPointFromLeftShore.Value)
            End If
            If _quayLineStartPointFromRightShore.HasValue AndAlso _quayLineEndPointFromRightShore.HasValue Then
                DrawQuayLine(grf, COLOR_RIGHT_SHORE_LINE, _quayLineStartPointFromRightShore.Value, _quayLineEndPointFromRightShore.Value)
            End If
            ' DrawQuaySupportLine treats the cross points as counted up from the bottom of the
            ' client area and flips them back to screen Y.
            If LeftCrossStartPoint.HasValue AndAlso LeftCrossEndPoint.HasValue Then
                DrawQuaySupportLine(grf, COLOR_SHORE_SUPPORT_LINE, LeftCrossStartPoint.Value, LeftCrossEndPoint.Value)
            End If
            If RightCrossStartPoint.HasValue AndAlso RightCrossEndPoint.HasValue Then
                DrawQuaySupportLine(grf, COLOR_SHORE_SUPPORT_LINE, RightCrossStartPoint.Value, RightCrossEndPoint.Value)
            End If
            If _rulerStartPointRotate.HasValue AndAlso _rulerEndPointRotate.HasValue Then

                DrawRulerLine(grf, COLOR_RULER_LINE, _rulerStartPointRotate.Value, _rulerEndPointRotate.Value)
            End If
        End Using
        _linearLineBitmap.MakeTransparent(Color.Gray)
    End Sub

    ''' <summary>
    ''' A 1 px dashed link between the two Kyorihyou points, drawn after the circles and ticks so it
    ''' lies on top of them.
    ''' </summary>
    Private Sub DrawKijunLine(ByRef grf As Graphics, ByVal lineColor As Color, ByVal locationInfoSagan As KyoriHyouinfoClass, ByVal locationInfoUgan As KyoriHyouinfoClass)
        Dim xS As Single = locationInfoSagan.X
        Dim yS As Single = locationInfoSagan.Y
        Dim xU As Single = locationInfoUgan.X
        Dim yU As Single = locationInfoUgan.Y
        Dim pnKijunline As System.Drawing.Pen
        pnKijunline = New System.Drawing.Pen(lineColor, 1)
        pnKijunline.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        grf.DrawLine(pnKijunline, xS, yS, xU, yU)
    End Sub

    ''' <summary>
    ''' A 10 px circle with a 3 px pen, centred on the location and moved left by the scroll bar
    ''' width while that bar shows. Example: location (100, 80) gives the box (95, 75, 10, 10); with
    ''' a 17 px bar it becomes (78, 75).
    ''' </summary>
    Private Sub DrawEnsemblePointCircle(ByRef grf As Graphics, ByVal lineColor As Color, ByVal locationInfo As TrackVectorLocationInfoClass)

        Dim size As Size = New Size(10, 10)
        Dim rectangle As New PointF
        rectangle.X = CSng(locationInfo.X - size.Width / 2)
        rectangle.Y = CSng(locationInfo.Y - size.Height / 2)
        If _MainForm.VScrollBar_Magnetic.Visible Then
            rectangle.X -= _MainForm.VScrollBar_Magnetic.Width
        End If
        Dim circleRectangleF As New RectangleF(rectangle, size)

        Dim p As New Pen(lineColor, 3)
        grf.DrawEllipse(p, circleRectangleF)
    End Sub
    ''' <summary>
    ''' The same 10 px circle and scroll-bar shift as DrawEnsemblePointCircle, drawn for a Kyorihyou
    ''' point.
    ''' </summary>
    Private Sub DrawKyorihyouCircle(ByRef grf As Graphics, ByVal lineColor As Color, ByVal locationInfo As KyoriHyouinfoClass)

        Dim size As Size = New Size(10, 10)
        Dim rectangle As New PointF
        Dim bearing As Single = myFnc.Course(DanmenHeaderData_SaganLat, DanmenHeaderData_SaganLng, DanmenHeaderData_UganLat, DanmenHeaderData_UganLng)
        rectangle.X = CSng(locationInfo.X - size.Width / 2)
        rectangle.Y = CSng(locationInfo.Y - size.Height / 2)
        If _MainForm.VScrollBar_Magnetic.Visible Then
            rectangle.X -= _MainForm.VScrollBar_Magnetic.Width
        End If
        Dim circleRectangleF As New RectangleF(rectangle, size)

        Dim p As New Pen(lineColor, 3)
        grf.DrawEllipse(p, circleRectangleF)
    End Sub
    ''' <summary>
    ''' Draws a 50 px tick across the Sagan-to-Ugan direction, at KYORI from the Sagan point, scaled
    ''' to pixels by _drawPitchX. The tick centre moves by distance·sin(bearing) in X and
    ''' −distance·cos(bearing) in Y, so bearing 0 points up, and the tick ends lie 25 px away at
    ''' bearing ±90. Example: bearing 90 and 40 px put the centre 40 px right, with the tick running
    ''' from 25 px above to 25 px below.
    ''' </summary>
    Private Sub DrawKijunGlid(ByRef grf As Graphics, ByVal lineColor As Color, ByVal locationInfoSagan As KyoriHyouinfoClass, ByVal locationInfoUgan As KyoriHyouinfoClass, ByVal KYORI As Single)
        Dim realKyori As Single = CSng(KYORI * classDrawTrackVector._drawPitchX)
        Dim size As Single = 25
        Dim x1!, y1!

        ' bearing is in degrees: the course from the left-bank
        ' point to the right-bank point plus VectorRotate, so the tick turns with the map.
        Dim bearing As Single = myFnc.Course(DanmenHeaderData_SaganLat, DanmenHeaderData_SaganLng, DanmenHeaderData_UganLat, DanmenHeaderData_UganLng) + TrackVectorInfo.VectorRotate
        Dim MinusSankaku As Single = bearing - 90
        Dim PlusPlusSankaku As Single = bearing + 90
        x1! = CSng(-realKyori * Math.Cos(bearing * (Math.PI / 180)))
        y1! = CSng(realKyori * Math.Sin(bearing * (Math.PI / 180)))
        Dim xS As Single = locationInfoSagan.X
        Dim yS As Single = locationInfoSagan.Y
        Dim xU As Single = locationInfoUgan.X
        Dim yU As Single = locationInfoUgan.Y
        Dim pnKijunline As Pen
        pnKijunline = New Pen(lineColor, 2)
        pnKijunline.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        'Draw Sagan Kagami
        Dim rectange As PointF = New PointF()
        Dim size2 As Size = New Size(10, 10)
        rectange.X = CSng(y1! + locationInfoSagan.X - size2.Width / 2)
        rectange.Y = CSng(x1! + locationInfoSagan.Y - size2.Height / 2)
        Dim circleRectangleF As RectangleF = New RectangleF(rectange, size2)
        Dim p As New Pen(lineColor, 3)
        'Draw Sagan Kagami
        Dim RankPX7! = CSng(((size * Math.Sin(MinusSankaku * (Math.PI / 180))) + y1!) + locationInfoSagan.X)
        Dim RankPY7! = CSng(((-size * Math.Cos(MinusSankaku * (Math.PI / 180))) + x1!) + locationInfoSagan.Y)
        Dim RankPX8! = CSng(((size * Math.Sin(PlusPlusSankaku * (Math.PI / 180))) + y1!) + locationInfoSagan.X)
        Dim RankPY8! = CSng(((-size * Math.Cos(PlusPlusSankaku * (Math.PI / 180))) + x1!) + locationInfoSagan.Y)
        grf.DrawLine(pnKijunline, RankPX7!, RankPY7!, RankPX8!, RankPY8!)
    End Sub

    ''' <summary>
    ''' Simpler icon: a 10 px circle at the location plus the hull outline turned by ShipHeading
    ''' without the extra 180, always drawn with a 2 px blue pen.
    ''' </summary>
    Private Sub DrawShipIcon(ByRef grf As Graphics, ByVal lineColor As Color, ByVal locationInfo As TrackVectorLocationInfoClass, ByVal ShipHeading As Double)

        Dim size As Size = New Size(10, 10)
        Dim rectangle As New PointF

        rectangle.X = CSng(locationInfo.X - size.Width / 2)
        rectangle.Y = CSng(locationInfo.Y - size.Height / 2)
        If _MainForm.VScrollBar_Magnetic.Visible Then
            rectangle.X -= _MainForm.VScrollBar_Magnetic.Width
        End If
        Dim circleRectangleF As New RectangleF(rectangle, size)

        Dim p As New Pen(lineColor, 3)
        grf.DrawEllipse(p, circleRectangleF)

        '船を回転させる
        grf.TranslateTransform(locationInfo.X, locationInfo.Y)
        grf.ScaleTransform(1, 1)
        grf.RotateTransform(ShipHeading)

        Dim iconUnit As Single
        Dim i As Integer
        iconUnit = 15

        Dim col As Color = Color.Orange
        Dim colT As Color = Color.White
        Dim sb As SolidBrush
        Dim trans As Integer = 1
        Dim transT As Integer = 1

        Dim cntr As Single() = New Single() {0, 0.5, 0.5, 0.5, 0, -0.5, -0.5, -0.5, 0}
        Dim ygen As Single() = New Single() {1.5, 0.7, 0, -1, -1, -1, 0, 0.7, 1.5}
        Dim cntr2 As Single() = New Single(1) {0, 0}
        Dim ygen2 As Single() = New Single() {-1, 10}
        Dim pnt As PointF() = New PointF(cntr.Length - 1) {}
        Dim pnt2 As PointF() = New PointF(1) {}
        Dim sf As New StringFormat()

        ' With trans at 1, (100 − 1) × 255 / 100 is 252.45, and storing it in the Integer rounds
        ' it to 252, a nearly opaque alpha.
        trans = (((100 - trans) * 255) / 100)
        col = Color.FromArgb(trans, col)

        transT = (((100 - transT) * 255) / 100)
        colT = Color.FromArgb(transT, colT)

        sb = New SolidBrush(colT) '透過色
        sb = New SolidBrush(col) '透過色

        Dim pn As Pen
        Dim lineColorBlue As Brush = Brushes.Blue
        pn = New Pen(lineColorBlue, 2)
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center


        '船をデザイン処理
        For i = 0 To cntr.Length - 1
            pnt(i).X = iconUnit * cntr(i)
            pnt(i).Y = iconUnit * ygen(i)
        Next

        '方向のライン
        pnt2(0).X = iconUnit * cntr2(0)
        pnt2(0).Y = iconUnit * ygen2(0)
        '方向のライン
        pnt2(1).X = iconUnit * cntr2(1)
        pnt2(1).Y = iconUnit * ygen2(1)

        grf.DrawPolygon(pn, pnt)
        grf.DrawLine(pn, pnt2(0), pnt2(1)) '方向のライン
        grf.ResetTransform()

    End Sub
    ''' <summary>
    ''' Draws a 10 px circle at the start and an arrow to the end. For Blue lines (the axis-flow
    ''' line), two arrowless segments leave the start at right angles, each half the line's length.
    ''' Example: start (0, 0) and end (100, 0) give segment ends (0, −50) and (0, 50), so the start
    ''' becomes the middle of a cross.
    ''' </summary>
    Private Sub DrawTrackLinearLine(ByRef grf As Graphics, ByVal lineColor As Color, ByVal startPoint As Point, ByVal endPoint As Point)

        Dim size As Size = New Size(10, 10)
        Dim rectangleStart As New Rectangle(New Point() With {
            .X = CInt(startPoint.X - size.Width / 2),
            .Y = CInt(startPoint.Y - size.Height / 2)
            }, size)

        Dim p1 As New Pen(lineColor, 3)
        grf.DrawEllipse(p1, rectangleStart)
        Dim p2 As New Pen(lineColor, 2)
        p2.CustomEndCap = New Drawing2D.AdjustableArrowCap(5, 5, False)
        grf.DrawLine(p2, startPoint.X, startPoint.Y, endPoint.X, endPoint.Y)

        ' Compares the colour's name, which is "Blue" for Color.Blue; a colour made with
        ' Color.FromArgb has a hex name instead, even with the same channel values.
        If lineColor.Name = "Blue" Then
            '断面の直線を起点から見て直行方向へ伸ばす　その出力座標
            Dim Lengs As Single = CSng(Math.Sqrt((startPoint.X - endPoint.X) ^ 2 + (startPoint.Y - endPoint.Y) ^ 2)) '起点と終点の長さ
            Dim SmallShaX As Single = endPoint.X - startPoint.X '起点と終点の差分
            Dim SmallShaY As Single = endPoint.Y - startPoint.Y '起点と終点の差分

            Dim Angle As Single = CSng(Math.PI / 2) 'ラジアンで直行の角度90度

            '回転行列
            Dim ChangeX1 As Single = CSng(((Math.Cos(-Angle) * SmallShaX) + (-Math.Sin(-Angle) * SmallShaY)) / 2 + startPoint.X) '直行への移動ベクトル（X）
            Dim ChangeX2 As Single = CSng(((Math.Cos(Angle) * SmallShaX) + (-Math.Sin(Angle) * SmallShaY)) / 2 + startPoint.X) '直行への移動ベクトル（X）
            Dim ChangeY1 As Single = CSng(((Math.Sin(-Angle) * SmallShaX) + (-Math.Cos(-Angle) * SmallShaY)) / 2 + startPoint.Y) '直行への移動ベクトル（Y）
            Dim ChangeY2 As Single = CSng(((Math.Sin(Angle) * SmallShaX) + (-Math.Cos(Angle) * SmallShaY)) / 2 + startPoint.Y) '直行への移動ベクトル（Y）

            ' A 0 × 0 cap removes the arrow head from the two perpendicular segments.
            p2.CustomEndCap = New Drawing2D.AdjustableArrowCap(0, 0, False) '矢印を消す
            grf.DrawLine(p2, startPoint.X, startPoint.Y, ChangeX1, ChangeY1)
            grf.DrawLine(p2, startPoint.X, startPoint.Y, ChangeX2, ChangeY2)
        End If


    End Sub
    ''' <summary>
    ''' Quay lines get circles at both ends and a plain 2 px line with no arrow, all in raw overlay
    ''' coordinates.
    ''' </summary>
    Private Sub DrawQuayLine(ByRef grf As Graphics, ByVal lineColor As Color, ByVal startPoint As Point, ByVal endPoint As Point)

        Dim size As Size = New Size(10, 10)

        Dim startLocation As New Point() With {
            .X = CInt(startPoint.X - size.Width / 2),
            .Y = CInt(startPoint.Y - size.Height / 2)
            }

        Dim endLocation As New Point() With {
            .X = CInt(endPoint.X - size.Width / 2),
            .Y = CInt(endPoint.Y - size.Height / 2)
            }

        Dim rectangleStart As New Rectangle(startLocation, size)
        Dim rectangleEnd As New Rectangle(endLocation, size)

        Dim p1 As New Pen(lineColor, 3)
        grf.DrawEllipse(p1, rectangleStart)
        grf.DrawEllipse(p1, rectangleEnd)
        Dim p2 As New Pen(lineColor, 2)
        grf.DrawLine(p2, startPoint.X, startPoint.Y, endPoint.X, endPoint.Y)
    End Sub

    ''' <summary>
    ''' The points are counted up from the bottom of this form's client area; subtracting them from
    ''' ClientSize.Height turns them back into screen Y. The scroll-bar shift matches the handle
    ''' circles. Point is a structure passed ByVal, so the shift does not change the caller's
    ''' points.
    ''' </summary>
    Private Sub DrawQuaySupportLine(ByRef grf As Graphics, ByVal lineColor As Color, ByVal startPoint As Point, ByVal endPoint As Point)

        If _MainForm.VScrollBar_Magnetic.Visible Then
            startPoint.X -= _MainForm.VScrollBar_Magnetic.Width
            endPoint.X -= _MainForm.VScrollBar_Magnetic.Width
        End If
        Dim p2 As New Pen(lineColor, 1)
        grf.DrawLine(p2, startPoint.X, Me.ClientSize.Height - startPoint.Y, endPoint.X, Me.ClientSize.Height - endPoint.Y)
    End Sub
    ''' <summary>
    ''' Ruler: circles at both ends and a plain 2 px line in the ruler colour.
    ''' </summary>
    Private Sub DrawRulerLine(ByRef grf As Graphics, ByVal lineColor As Color, ByVal startPoint As Point, ByVal endPoint As Point)

        Dim size As Size = New Size(10, 10)
        Dim rectangleStart As New Rectangle(New Point() With {
            .X = CInt(startPoint.X - size.Width / 2),
            .Y = CInt(startPoint.Y - size.Height / 2)
            }, size)

        Dim rectangleEnd As New Rectangle(New Point() With {
            .X = CInt(endPoint.X - size.Width / 2),
            .Y = CInt(endPoint.Y - size.Height / 2)
            }, size)

        Dim p1 As New Pen(lineColor, 3)
        grf.DrawEllipse(p1, rectangleStart)
        grf.DrawEllipse(p1, rectangleEnd)
        Dim p2 As New Pen(lineColor, 2)
        grf.DrawLine(p2, startPoint.X, startPoint.Y, endPoint.X, endPoint.Y)
    End Sub
    ''' <summary>
    ''' Tests whether mousePoint lies on the segment. A bounding box widened by 1 px rejects distant
    ''' points first. Then short segments through the mouse point, from (x+dx, y+dy) to (x−dx, y−dy)
    ''' with dx and dy in −1..1, are tested for crossing; both of their ends must lie inside the
    ''' client area, and dx = dy = 0 gives a zero-length segment that never crosses. Example: line
    ''' (0,5)-(10,5) with the mouse at (5,5) hits through (5,6)-(5,4), while (5,7) fails the box
    ''' test.
    ''' </summary>
    Private Function ValidateHitLine(ByVal startPoint As Point, ByVal endPoint As Point, ByVal mousePoint As Point) As Boolean

        Dim range As Integer = 1
        Dim minX As Integer = 0
        Dim maxX As Integer = 0
        Dim minY As Integer = 0
        Dim maxY As Integer = 0
        If endPoint.X < startPoint.X Then
            minX = endPoint.X
            maxX = startPoint.X
        Else
            minX = startPoint.X
            maxX = endPoint.X
        End If
        ' The 1 px margin keeps horizontal and vertical lines testable; without it their box would
        ' have zero width or height.
        minX -= 1
        maxX += 1

        If endPoint.Y < startPoint.Y Then
            minY = endPoint.Y
            maxY = startPoint.Y
        Else
            minY = startPoint.Y
            maxY = endPoint.Y
        End If
        minY -= 1
        maxY += 1

        If (mousePoint.X < minX OrElse maxX < mousePoint.X) OrElse
            (mousePoint.Y < minY OrElse maxY < mousePoint.Y) Then
            Return False

        End If

        For dx As Integer = -range To range
            For dy As Integer = -range To range
                If mousePoint.X + dx >= 0 AndAlso mousePoint.X - dx >= 0 AndAlso
                    Me.ClientSize.Width >= mousePoint.X + dx AndAlso
                    Me.ClientSize.Width >= mousePoint.X - dx AndAlso
                    mousePoint.Y + dy >= 0 AndAlso
                    mousePoint.Y - dy >= 0 AndAlso
                    Me.ClientSize.Height >= mousePoint.Y + dy AndAlso
                    Me.ClientSize.Height >= mousePoint.Y - dy Then
                    If ValidateHitLine(startPoint, endPoint, New Point(mousePoint.X + dx, mousePoint.Y + dy), New Point(mousePoint.X - dx, mousePoint.Y - dy)) Then
                        Return True
                    End If
                End If

            Next
        Next

        Return False
    End Function
    ''' <summary>
    ''' Segment crossing test. Each of the four values is a cross product telling which side of one
    ''' segment a point lies on. Both products must be strictly negative, so segments that only
    ''' touch or are collinear do not count. Example: line (0,5)-(10,5) and mouse segment
    ''' (5,6)-(5,4) give 10 and −10, then −10 and 10, so both products are −100 and the result is
    ''' True.
    ''' </summary>
    Private Function ValidateHitLine(ByVal lineStartPosition As Point, ByVal lineEndPosition As Point, ByVal mouseStartPosition As Point, ByVal mouseEndPosition As Point) As Boolean
        Dim mls As Double = (mouseStartPosition.X - mouseEndPosition.X) * (lineStartPosition.Y - mouseStartPosition.Y) _
        + (mouseStartPosition.Y - mouseEndPosition.Y) * (mouseStartPosition.X - lineStartPosition.X)
        Dim mle As Double = (mouseStartPosition.X - mouseEndPosition.X) * (lineEndPosition.Y - mouseStartPosition.Y) _
     + (mouseStartPosition.Y - mouseEndPosition.Y) * (mouseStartPosition.X - lineEndPosition.X)
        Dim lms As Double = (lineStartPosition.X - lineEndPosition.X) * (mouseStartPosition.Y - lineStartPosition.Y) _
     + (lineStartPosition.Y - lineEndPosition.Y) * (lineStartPosition.X - mouseStartPosition.X)
        Dim lme As Double = (lineStartPosition.X - lineEndPosition.X) * (mouseEndPosition.Y - lineStartPosition.Y) _
     + (lineStartPosition.Y - lineEndPosition.Y) * (lineStartPosition.X - mouseEndPosition.X)
        Dim msRate = lms * lme
        Dim lsRate As Double = mls * mle
        Return msRate < 0.0 AndAlso lsRate < 0.0

    End Function


    'トラックベクトル領域のマウスボタン押した後の移動位置より、マッピング情報を再計算
    '   流速ベクトル、mapないでの位置を維持する

    Private Sub RedrawTrackVectorPictureFromMouseMove(ByVal xPoint As Integer, ByVal yPoint As Integer)
        ' Live pan: stores the screen delta from the press point in TrackVectorInfo, with Y
        ' positive when the mouse moves down, then redraws the main picture and all layers.
        ' Example: a press at (100, 100) and the mouse now at (130, 80) give DragOffsetX 30 and
        ' DragOffsetY −20. Needs _mousePointBeforeDrag, which the map-drag branch of
        ' MouseDownPicturebox sets.
        Dim OffsetX As Integer = xPoint - _mousePointBeforeDrag.Value.X
        Dim OffsetY As Integer = _mousePointBeforeDrag.Value.Y - yPoint
        TrackVectorInfo.DragOffsetX = OffsetX
        TrackVectorInfo.DragOffsetY = -OffsetY


        Dim form As VAt._MainForm = CType(Me.Owner, VAt._MainForm)
        form.PictureBox_TrackVector.Image = classDrawTrackVector.RedrawVectorPicture()

        DrawAllPicture()

    End Sub


    'トラックベクトル領域のマウスボタン離した後の移動位置より、マッピング情報を再計算
    '   流速ベクトル、mapないでの位置を維持する
    Private Sub RedrawTrackVectorFromMouseUp_BTXY()
        ' Commits a map drag in BT mode. The XY corners are read from the main form's text boxes,
        ' shifted by the drag turned through VectorRotate, and written back; with GGA data the
        ' latitude/longitude corners move too. CSng throws on non-numeric text, and
        ' ViewForm_MouseUp logs that.
        Dim mappingOffSetX As Double = 0.0
        Dim mappingOffSetY As Double = 0.0

        Dim mag_Lat_SW As Double = 0.0
        Dim mag_Lng_SW As Double = 0.0
        Dim mag_Lat_NE As Double = 0.0
        Dim mag_Lng_NE As Double = 0.0

        Dim big_Lat_SW As Double = 0.0
        Dim big_Lng_SW As Double = 0.0
        Dim big_Lat_NE As Double = 0.0
        Dim big_Lng_NE As Double = 0.0

        Dim oyref_Lat_SW As Single
        Dim oyref_Lat_NE As Single
        Dim oyref_X_SW As Single
        Dim oyref_X_NE As Single

        oyref_Lat_NE = CSng(_MainForm.TextBox_Y_NE.Text)
        oyref_X_NE = CSng(_MainForm.TextBox_X_NE.Text)
        oyref_Lat_SW = CSng(_MainForm.TextBox_Y_SW.Text)
        oyref_X_SW = CSng(_MainForm.TextBox_X_SW.Text)

        Dim mag_Y_NE As Single
        Dim mag_X_NE As Single
        Dim mag_Y_SW As Single
        Dim mag_X_SW As Single

        ' Units per pixel of the current XY view. The drag offset is turned through VectorRotate
        ' and then subtracted, so the view window moves opposite to the drag and the content
        ' follows the cursor. Example: X from 0 to 284 on a 284 px map gives sf_Lng = 1, and a
        ' turned X offset of 30 lowers both X corners by 30.
        Dim sf_Lat As Double = Math.Abs(oyref_Lat_NE - oyref_Lat_SW) / TransparentPictureBox_TrackPoint.ClientSize.Height
        Dim sf_Lng As Double = Math.Abs(oyref_X_NE - oyref_X_SW) / _MainForm.PictureBox_TrackVector.ClientSize.Width
        ' Turning the screen offset through VectorRotate gives the shift along the map's own axes;
        ' YYY is negated because DragOffsetY is positive for a downward move.
        Dim XXX As Double = myFnc.CalcRotateMatrixFromX(TrackVectorInfo.DragOffsetX, TrackVectorInfo.DragOffsetY, TrackVectorInfo.VectorRotate)
        Dim YYY As Double = -myFnc.CalcRotateMatrixFromY(TrackVectorInfo.DragOffsetX, TrackVectorInfo.DragOffsetY, TrackVectorInfo.VectorRotate)
        mag_X_NE = oyref_X_NE - (XXX * sf_Lng)
        mag_Y_NE = oyref_Lat_NE - (YYY * sf_Lat)
        mag_X_SW = oyref_X_SW - (XXX * sf_Lng)
        mag_Y_SW = oyref_Lat_SW - (YYY * sf_Lat)

        nrY_SW = mag_Y_SW
        nrX_SW = mag_X_SW
        nrY_NE = mag_Y_NE
        nrX_NE = mag_X_NE

        WriteBT_XYCoordinatetoCanvas(nrY_SW, nrX_SW, nrY_NE, nrX_NE)

        ' The GGA corners move from the snapshot taken at the press. Pixel offsets become
        ' distances through the draw pitch and 1852, and they move opposite to the drag: a drag to
        ' the right gives course 270, a drag down gives course 0.
        If HasGGAsomething Then


            Dim latPitch As Double = Math.Abs(_baseRightTopLatLng.Latitude - _baseLeftBottomLatLng.Latitude) / TransparentPictureBox_TrackPoint.ClientSize.Height
            Dim lngPitch As Double = Math.Abs(_baseRightTopLatLng.Longitude - _baseLeftBottomLatLng.Longitude) / TransparentPictureBox_TrackPoint.ClientSize.Width

            mappingOffSetX = TrackVectorInfo.DragOffsetX
            mappingOffSetY = -TrackVectorInfo.DragOffsetY

            ' Math.Abs drops the sign; the direction comes only from the courses chosen below. A
            ' zero offset still gets course 180 or 90, but with zero distance.
            Dim latKyori As Double = Math.Abs(mappingOffSetY / classDrawTrackVector._drawPitchY / 1852)
            Dim longiKyori As Double = Math.Abs(mappingOffSetX / classDrawTrackVector._drawPitchX / 1852)

            Dim dirValue_LatBase As Integer = 0
            If TrackVectorInfo.DragOffsetY > 0 Then
                dirValue_LatBase = 0
            Else
                dirValue_LatBase = 180
            End If

            Dim dirValue_LngBase As Integer = 0
            If TrackVectorInfo.DragOffsetX > 0 Then
                dirValue_LngBase = 270
            Else
                dirValue_LngBase = 90
            End If
            mag_Lat_SW = myFnc.DRlat1(_baseLeftBottomLatLng.Latitude, dirValue_LatBase, latKyori, True) '緯度変換
            mag_Lng_SW = myFnc.DRlong1(_baseLeftBottomLatLng.Latitude, _baseLeftBottomLatLng.Longitude, dirValue_LngBase, longiKyori, True) '経度変換
            mag_Lat_NE = myFnc.DRlat1(_baseRightTopLatLng.Latitude, dirValue_LatBase, latKyori, True) '緯度変換
            mag_Lng_NE = myFnc.DRlong1(_baseRightTopLatLng.Latitude, _baseRightTopLatLng.Longitude, dirValue_LngBase, longiKyori, True) '経度変換


            Dim distance As Double = 0.0
            Dim fCourse As Double = 0.0

            'Calculate Base Point
            distance = myFnc.GetDistance(_baseLeftBottomLatLng.Latitude, _baseLeftBottomLatLng.Longitude, mag_Lat_SW, mag_Lng_SW, True)
            fCourse = myFnc.Course(_baseLeftBottomLatLng.Latitude, _baseLeftBottomLatLng.Longitude, mag_Lat_SW, mag_Lng_SW)
            big_Lat_SW = myFnc.DRlat1(_baseLeftBottomLatLng.Latitude, fCourse - TrackVectorInfo.VectorRotate, distance, True)
            big_Lng_SW = myFnc.DRlong1(_baseLeftBottomLatLng.Latitude, _baseLeftBottomLatLng.Longitude, fCourse - TrackVectorInfo.VectorRotate, distance, True)

            distance = myFnc.GetDistance(_baseRightTopLatLng.Latitude, _baseRightTopLatLng.Longitude, mag_Lat_NE, mag_Lng_NE, True)
            fCourse = myFnc.Course(_baseRightTopLatLng.Latitude, _baseRightTopLatLng.Longitude, mag_Lat_NE, mag_Lng_NE)
            big_Lat_NE = myFnc.DRlat1(_baseRightTopLatLng.Latitude, fCourse - TrackVectorInfo.VectorRotate, distance, True)
            big_Lng_NE = myFnc.DRlong1(_baseRightTopLatLng.Latitude, _baseRightTopLatLng.Longitude, fCourse - TrackVectorInfo.VectorRotate, distance, True)

            nrLat_SW = big_Lat_SW
            nrLat_NE = big_Lat_NE
            nrLng_SW = big_Lng_SW
            nrLng_NE = big_Lng_NE

            WriteGGA_LatLngCoordinatetoCanvas(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_NE)

        End If
        ' Zeroing the offsets ends the drag, so the next press starts counting from zero.
        TrackVectorInfo.DragOffsetX = 0
        TrackVectorInfo.DragOffsetY = 0

    End Sub

    ''' <summary>
    ''' GGA-mode commit: the same corner shift as the BT method, but the latitude/longitude corners
    ''' come first and are always done, then the XY corners. It needs the base corner snapshot,
    ''' which exists only after a map-drag press.
    ''' </summary>
    Private Sub RedrawTrackVectorFromMouseUp_GGA()
        Dim mappingOffSetX As Double = 0.0
        Dim mappingOffSetY As Double = 0.0

        Dim mag_Lat_SW As Double = 0.0
        Dim mag_Lng_SW As Double = 0.0
        Dim mag_Lat_NE As Double = 0.0
        Dim mag_Lng_NE As Double = 0.0

        Dim big_Lat_SW As Double = 0.0
        Dim big_Lng_SW As Double = 0.0
        Dim big_Lat_NE As Double = 0.0
        Dim big_Lng_NE As Double = 0.0

        Dim latPitch As Double = Math.Abs(_baseRightTopLatLng.Latitude - _baseLeftBottomLatLng.Latitude) / TransparentPictureBox_TrackPoint.ClientSize.Height
        Dim lngPitch As Double = Math.Abs(_baseRightTopLatLng.Longitude - _baseLeftBottomLatLng.Longitude) / TransparentPictureBox_TrackPoint.ClientSize.Width

        mappingOffSetX = TrackVectorInfo.DragOffsetX
        mappingOffSetY = -TrackVectorInfo.DragOffsetY


        Dim latKyori As Double = Math.Abs(mappingOffSetY / classDrawTrackVector._drawPitchY / 1852)
        Dim longiKyori As Double = Math.Abs(mappingOffSetX / classDrawTrackVector._drawPitchX / 1852)

        Dim dirValue_LatBase As Integer = 0
        If TrackVectorInfo.DragOffsetY > 0 Then
            dirValue_LatBase = 0
        Else
            dirValue_LatBase = 180
        End If

        Dim dirValue_LngBase As Integer = 0
        If TrackVectorInfo.DragOffsetX > 0 Then
            dirValue_LngBase = 270
        Else
            dirValue_LngBase = 90
        End If
        mag_Lat_SW = myFnc.DRlat1(_baseLeftBottomLatLng.Latitude, dirValue_LatBase, latKyori, True) '緯度変換
        mag_Lng_SW = myFnc.DRlong1(_baseLeftBottomLatLng.Latitude, _baseLeftBottomLatLng.Longitude, dirValue_LngBase, longiKyori, True) '経度変換
        mag_Lat_NE = myFnc.DRlat1(_baseRightTopLatLng.Latitude, dirValue_LatBase, latKyori, True) '緯度変換
        mag_Lng_NE = myFnc.DRlong1(_baseRightTopLatLng.Latitude, _baseRightTopLatLng.Longitude, dirValue_LngBase, longiKyori, True) '経度変換


        Dim distance As Double = 0.0
        Dim fCourse As Double = 0.0

        'Calculate Base Point
        distance = myFnc.GetDistance(_baseLeftBottomLatLng.Latitude, _baseLeftBottomLatLng.Longitude, mag_Lat_SW, mag_Lng_SW, True)
        fCourse = myFnc.Course(_baseLeftBottomLatLng.Latitude, _baseLeftBottomLatLng.Longitude, mag_Lat_SW, mag_Lng_SW)
        big_Lat_SW = myFnc.DRlat1(_baseLeftBottomLatLng.Latitude, fCourse - TrackVectorInfo.VectorRotate, distance, True)
        big_Lng_SW = myFnc.DRlong1(_baseLeftBottomLatLng.Latitude, _baseLeftBottomLatLng.Longitude, fCourse - TrackVectorInfo.VectorRotate, distance, True)

        distance = myFnc.GetDistance(_baseRightTopLatLng.Latitude, _baseRightTopLatLng.Longitude, mag_Lat_NE, mag_Lng_NE, True)
        fCourse = myFnc.Course(_baseRightTopLatLng.Latitude, _baseRightTopLatLng.Longitude, mag_Lat_NE, mag_Lng_NE)
        big_Lat_NE = myFnc.DRlat1(_baseRightTopLatLng.Latitude, fCourse - TrackVectorInfo.VectorRotate, distance, True)
        big_Lng_NE = myFnc.DRlong1(_baseRightTopLatLng.Latitude, _baseRightTopLatLng.Longitude, fCourse - TrackVectorInfo.VectorRotate, distance, True)

        nrLat_SW = big_Lat_SW
        nrLat_NE = big_Lat_NE
        nrLng_SW = big_Lng_SW
        nrLng_NE = big_Lng_NE
        WriteGGA_LatLngCoordinatetoCanvas(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_NE)

        Dim oyref_Lat_SW As Single
        Dim oyref_Lat_NE As Single
        Dim oyref_X_SW As Single
        Dim oyref_X_NE As Single

        oyref_Lat_NE = CSng(_MainForm.TextBox_Y_NE.Text)
        oyref_X_NE = CSng(_MainForm.TextBox_X_NE.Text)
        oyref_Lat_SW = CSng(_MainForm.TextBox_Y_SW.Text)
        oyref_X_SW = CSng(_MainForm.TextBox_X_SW.Text)

        Dim mag_Y_NE As Single
        Dim mag_X_NE As Single
        Dim mag_Y_SW As Single
        Dim mag_X_SW As Single

        Dim sf_Lat As Double = Math.Abs(oyref_Lat_NE - oyref_Lat_SW) / TransparentPictureBox_TrackPoint.ClientSize.Height
        Dim sf_Lng As Double = Math.Abs(oyref_X_NE - oyref_X_SW) / _MainForm.PictureBox_TrackVector.ClientSize.Width
        Dim XXX As Double = myFnc.CalcRotateMatrixFromX(TrackVectorInfo.DragOffsetX, TrackVectorInfo.DragOffsetY, TrackVectorInfo.VectorRotate)
        Dim YYY As Double = -myFnc.CalcRotateMatrixFromY(TrackVectorInfo.DragOffsetX, TrackVectorInfo.DragOffsetY, TrackVectorInfo.VectorRotate)
        mag_X_NE = oyref_X_NE - (XXX * sf_Lng)
        mag_Y_NE = oyref_Lat_NE - (YYY * sf_Lat)
        mag_X_SW = oyref_X_SW - (XXX * sf_Lng)
        mag_Y_SW = oyref_Lat_SW - (YYY * sf_Lat)

        nrY_SW = mag_Y_SW
        nrX_SW = mag_X_SW
        nrY_NE = mag_Y_NE
        nrX_NE = mag_X_NE

        WriteBT_XYCoordinatetoCanvas(nrY_SW, nrX_SW, nrY_NE, nrX_NE)

        TrackVectorInfo.DragOffsetX = 0
        TrackVectorInfo.DragOffsetY = 0

    End Sub

    ''' <summary>
    ''' Handles a left press in priority order. A hit on the stored track-linear line, then on the
    ''' axis-flow line, starts moving that line; otherwise the two-click cycle decides. In
    ''' FirstSelect the press fixes the start of the active line and switches to LastSelect; in
    ''' LastSelect it finishes the line; in NoSelect it grabs a selection handle or starts a map
    ''' drag.
    ''' </summary>
    Private Sub MouseDownPicturebox(ByVal xPoint As Integer, ByVal yPoint As Integer)
        If _trackLinearStartPoint.HasValue AndAlso _trackLinearEndPoint.HasValue AndAlso
            ValidateHitLine(_trackLinearStartPoint.Value, _trackLinearEndPoint.Value, New Point(xPoint, yPoint)) Then
            _mousePointBeforeDrag = New Point(xPoint, yPoint)
            _trackLinearStartPointBeforeDrag = _trackLinearStartPoint
            ' The signed size lets the drag keep the line's length and direction while only its
            ' position changes.
            _trackLinearSizeBeforeDrag = GetLineSize(_trackLinearStartPoint.Value, _trackLinearEndPoint.Value)
            _isDragingLinearLineAnalysis = True
            Exit Sub
        ElseIf _axisFlowStartPoint.HasValue AndAlso _axisFlowEndPoint.HasValue AndAlso
            ValidateHitLine(_axisFlowStartPoint.Value, _axisFlowEndPoint.Value, New Point(xPoint, yPoint)) Then
            _mousePointBeforeDrag = New Point(xPoint, yPoint)
            _trackLinearStartPointBeforeDrag = _axisFlowStartPoint
            _trackLinearSizeBeforeDrag = GetLineSize(_axisFlowStartPoint.Value, _axisFlowEndPoint.Value)
            _isDragingLinearLineMeshOutput = True
            Exit Sub
        End If
        ' The Integer mode is compared with enum members here; any value other than 1 and 2 falls
        ' to the NoSelect branch.
        Select Case _trackLinearSelectMode
            Case TrackLinearSelectMode.FirstSelect


                ' The picture centre is the pivot for turning the press point back by
                ' −VectorRotate.
                Dim locateX As Integer = CInt(TransparentPictureBox_TrackPoint.ClientSize.Width / 2)
                Dim locateY As Integer = CInt(TransparentPictureBox_TrackPoint.ClientSize.Height / 2)

                '--マウス位置座標 : trackピクチャボックスC座標----------------------------------------

                Dim rotateX As Integer = 0
                Dim rotateY As Integer = 0

                '回転後座標を求める  
                rotateX = CInt(myFnc.CalcRotateMatrixFromX_byCenter(xPoint, yPoint, -TrackVectorInfo.VectorRotate, locateX, locateY))
                rotateY = CInt(myFnc.CalcRotateMatrixFromY_byCenter(xPoint, yPoint, -TrackVectorInfo.VectorRotate, locateX, locateY))
                '原点は，picturebox中心
                Dim x As Double = xPoint - TransparentPictureBox_TrackPoint.ClientSize.Width / 2
                Dim y As Double = TransparentPictureBox_TrackPoint.ClientSize.Height / 2 - yPoint


                '--記録モード判定
                Select Case True
                    Case _isSelectTrackLinearLine
                        If TrackVectorInfo.VectorRotate = 0 Then
                            _trackLinearStartPoint = New Point(CInt(x), CInt(y))
                            _trackLinearEndPoint = Nothing
                            _trackLinearStartPointRotate = New Point(xPoint, yPoint)
                            _trackLinearEndPoint = Nothing
                        Else
                            _trackLinearStartPoint = New Point(rotateX, rotateY)
                            _trackLinearEndPoint = Nothing
                            _trackLinearStartPointRotate = New Point(xPoint, yPoint)
                            _trackLinearEndPoint = Nothing
                        End If
                    Case _isSelectAxisFlowLine
                        If TrackVectorInfo.VectorRotate = 0 Then
                            _axisFlowStartPoint = New Point(CInt(x), CInt(y))
                            _axisFlowEndPoint = Nothing
                            _axisFlowStartPointRotate = New Point(xPoint, yPoint)
                            _axisFlowEndPointRotate = Nothing
                        Else
                            _axisFlowStartPoint = New Point(rotateX, rotateY)
                            _axisFlowEndPoint = Nothing
                            _axisFlowStartPointRotate = New Point(xPoint, yPoint)
                            _axisFlowEndPointRotate = Nothing
                        End If
                    Case _isSelectQuayLineFromLeftShore
                        If TrackVectorInfo.VectorRotate = 0 Then
                            _quayLineStartPointFromLeftShore = New Point(xPoint, yPoint)
                            _quayLineEndPointFromLeftShore = Nothing
                            ' The shared LeftShore* copy counts Y up from the bottom of the client
                            ' area. Earlier cross points are cleared before
                            ' configDischargeAction.CalcQuayCrossPoint runs again.
                            LeftShoreStartPoint = New Point(xPoint, Me.ClientSize.Height - yPoint)
                            LeftShoreEndPoint = Nothing
                            LeftCrossStartPoint = Nothing
                            LeftCrossEndPoint = Nothing
                            configDischargeAction.CalcQuayCrossPoint()
                        Else
                            _quayLineStartPointFromLeftShore = New Point(xPoint, yPoint)
                            _quayLineEndPointFromLeftShore = Nothing
                            LeftShoreStartPoint = New Point(xPoint, Me.ClientSize.Height - yPoint)
                            LeftShoreEndPoint = Nothing
                            LeftCrossStartPoint = Nothing
                            LeftCrossEndPoint = Nothing
                            configDischargeAction.CalcQuayCrossPoint()
                        End If


                    Case _isSelectQuayLineFromRightShore
                        If TrackVectorInfo.VectorRotate = 0 Then
                            _quayLineStartPointFromRightShore = New Point(xPoint, yPoint)
                            _quayLineEndPointFromRightShore = Nothing

                            RightShoreStartPoint = New Point(xPoint, Me.ClientSize.Height - yPoint)
                            RightShoreEndPoint = Nothing
                            RightCrossStartPoint = Nothing
                            RightCrossEndPoint = Nothing

                            configDischargeAction.CalcQuayCrossPoint()
                        Else
                            _quayLineStartPointFromRightShore = New Point(xPoint, yPoint)
                            _quayLineEndPointFromRightShore = Nothing

                            RightShoreStartPoint = New Point(xPoint, Me.ClientSize.Height - yPoint)
                            RightShoreEndPoint = Nothing
                            RightCrossStartPoint = Nothing
                            RightCrossEndPoint = Nothing

                            configDischargeAction.CalcQuayCrossPoint()
                        End If

                    Case _isSelectRuler
                        ' Ruler start; mouse moves fill in the end while the mode is LastSelect.
                        If TrackVectorInfo.VectorRotate = 0 Then
                            _rulerStartPoint = New Point(CInt(x), CInt(y))
                            _rulerStartPointRotate = New Point(xPoint, yPoint)
                        Else
                            _rulerStartPoint = New Point(rotateX, rotateY)
                            _rulerStartPointRotate = New Point(xPoint, yPoint)
                        End If


                End Select
                ' Every FirstSelect press moves to LastSelect, even when no line flag is raised.
                _trackLinearSelectMode = TrackLinearSelectMode.LastSelect
            Case TrackLinearSelectMode.LastSelect

                ' The second press finishes the line and re-arms FirstSelect for a new one. The
                ' ruler is cleared at once, so it shows only while its end is being moved; quay
                ' lines get their distance shown and their cross points recomputed.
                _trackLinearSelectMode = TrackLinearSelectMode.FirstSelect

                Select Case True
                    Case _isSelectRuler
                        _rulerStartPoint = Nothing
                        _rulerEndPoint = Nothing
                        _rulerStartPointRotate = Nothing
                        _rulerEndPointRotate = Nothing
                    Case _isSelectQuayLineFromLeftShore
                        configDischargeAction.DisplayQuayDistance(DirectionLeftRight.Left)
                        configDischargeAction.CalcQuayCrossPoint()
                    Case _isSelectQuayLineFromRightShore
                        configDischargeAction.DisplayQuayDistance(DirectionLeftRight.Right)
                        configDischargeAction.CalcQuayCrossPoint()
                End Select
                UpdateTrackLinearLinePicture()

                'リアルタイム処理
                '  トラック直線，出口断面，流速ベクトル(流れ方向による)の流速変更
                If _isSelectTrackLinearLine AndAlso
                    _MainForm.CheckBox_TrackLinear.Checked Then
                    ' A finished track-linear line triggers recalculation only when the
                    ' track-linear checkbox is on; a finished axis-flow line only when manual
                    ' fixed direction is selected.
                    _mdlClicAction.ReCalculateAction(False)
                ElseIf _isSelectAxisFlowLine AndAlso
                    _MainForm.RadioButton_SW_ManualFix.Checked Then
                    _mdlClicAction.ReCalculateAction(False)
                End If

            Case Else

                ' In NoSelect a press acts only in combo mode or when location data exists.
                ' Handles are tested first, so a press on a handle never starts a map drag.
                If _MainForm.RadioButtonDrawCombo.Checked OrElse _locationList.Count > 0 Then

                    If _trackLinearSelectMode = TrackLinearSelectMode.NoSelect Then
                        Dim isHitStart As Boolean = False
                        Dim isHitEnd As Boolean = False
                        '開始　終端
                        If Not _MainForm.RadioButtonDrawCombo.Checked Then
                            If _MainForm.CheckBox_DisplayEnsembleSelect.Checked Then
                                Dim indexStartLocation As Integer = myFnc.GetRangeEnsemble(_selectStartValue) - DrawStartEns
                                ' Handle positions are shifted left by the scroll bar width while
                                ' it shows, to match where DrawEnsemblePointCircle drew them.
                                Dim isStartDrawn As Boolean = 0 <= indexStartLocation AndAlso indexStartLocation <= _locationList.Count - 1
                                Dim locationStart As New Point
                                If isStartDrawn Then
                                    locationStart.X = _locationList(indexStartLocation).X
                                    locationStart.Y = _locationList(indexStartLocation).Y
                                End If
                                Dim indexEndLocation As Integer = myFnc.GetRangeEnsemble(_selectEndValue) - DrawStartEns
                                Dim isEndDrawn As Boolean = 0 <= indexEndLocation AndAlso indexEndLocation <= _locationList.Count - 1
                                Dim locationEnd As New Point
                                If isEndDrawn Then
                                    locationEnd.X = _locationList(indexEndLocation).X
                                    locationEnd.Y = _locationList(indexEndLocation).Y
                                End If
                                If _MainForm.VScrollBar_Magnetic.Visible Then
                                    locationStart.X -= _MainForm.VScrollBar_Magnetic.Width
                                    locationEnd.X -= _MainForm.VScrollBar_Magnetic.Width
                                End If
                                ' A handle is hit within ±5 px, an 11 px square with edges
                                ' included. When both handles are hit, the start handle wins. A handle
                                ' outside the location list is not drawn and is never hit.
                                isHitStart = isStartDrawn AndAlso (locationStart.X - 5 <= xPoint AndAlso xPoint <= locationStart.X + 5) AndAlso (locationStart.Y - 5 <= yPoint AndAlso yPoint <= locationStart.Y + 5)
                                isHitEnd = isEndDrawn AndAlso (locationEnd.X - 5 <= xPoint AndAlso xPoint <= locationEnd.X + 5) AndAlso (locationEnd.Y - 5 <= yPoint AndAlso yPoint <= locationEnd.Y + 5)
                            End If
                        End If

                        Select Case True
                            Case isHitStart
                                _isDragingEnsembleStart = True

                            Case isHitEnd
                                _isDragingEnsembleEnd = True

                            Case Else
                                ' A map drag starts only when no background map image is shown.
                                ' The corners at press time are saved as the base for the
                                ' recompute on release.
                                If Not _MainForm.CheckBox_TrackVectorMap.Checked OrElse TrackVectorBackImage Is Nothing Then
                                    Dim form As VAt._MainForm = CType(Me.Owner, VAt._MainForm)
                                    _isDragingMap = True
                                    _mousePointBeforeDrag = New Point(xPoint, yPoint)
                                    _baseLeftBottomLatLng = New LatiudeLongitudeInfoClass
                                    _baseRightTopLatLng = New LatiudeLongitudeInfoClass
                                    _baseLeftBottomLatLng.Latitude = nrLat_SW
                                    _baseLeftBottomLatLng.Longitude = nrLng_SW
                                    _baseRightTopLatLng.Latitude = nrLat_NE
                                    _baseRightTopLatLng.Longitude = nrLng_NE
                                End If
                        End Select
                    End If

                End If
        End Select

    End Sub

    ''' <summary>
    ''' Mouse moves are handled in priority order. In LastSelect the active line's end follows the
    ''' mouse and its measurement is shown. Otherwise a line drag moves the whole line. Failing
    ''' that, hovering a line shows its last measurement, a map drag pans, and hovering a location
    ''' shows its data or moves a grabbed handle.
    ''' </summary>
    Private Sub MouseMovePicturebox(ByVal xPoint As Integer, ByVal yPoint As Integer)
        Dim minValue As Integer

        If _trackLinearSelectMode = TrackLinearSelectMode.LastSelect Then
            Dim locateX As Integer = CInt(TransparentPictureBox_TrackPoint.ClientSize.Width / 2)
            Dim locateY As Integer = CInt(TransparentPictureBox_TrackPoint.ClientSize.Height / 2)

            '--マウス位置座標 : trackピクチャボックスC座標----------------------------------------

            Dim rotateX As Integer = 0
            Dim rotateY As Integer = 0
            '回転後座標を求める  
            rotateX = CInt(myFnc.CalcRotateMatrixFromX_byCenter(xPoint, yPoint, -TrackVectorInfo.VectorRotate, locateX, locateY))
            rotateY = CInt(myFnc.CalcRotateMatrixFromY_byCenter(xPoint, yPoint, -TrackVectorInfo.VectorRotate, locateX, locateY))
            '原点は，picturebox中心
            Dim x As Double = xPoint - TransparentPictureBox_TrackPoint.ClientSize.Width / 2
            Dim y As Double = TransparentPictureBox_TrackPoint.ClientSize.Height / 2 - yPoint

            '--記録モード判定
            Select Case True
                Case _isSelectTrackLinearLine

                    If TrackVectorInfo.VectorRotate = 0 Then
                        _trackLinearEndPoint = New Point(CInt(x), CInt(y))
                        _trackLinearEndPointRotate = New Point(xPoint, yPoint)
                    Else
                        _trackLinearEndPoint = New Point(rotateX, rotateY)
                        _trackLinearEndPointRotate = New Point(xPoint, yPoint)
                    End If
                Case _isSelectAxisFlowLine
                    If TrackVectorInfo.VectorRotate = 0 Then
                        _axisFlowEndPoint = New Point(CInt(x), CInt(y))
                        _axisFlowEndPointRotate = New Point(xPoint, yPoint)
                    Else
                        _axisFlowEndPoint = New Point(rotateX, rotateY)
                        _axisFlowEndPointRotate = New Point(xPoint, yPoint)
                    End If
                Case _isSelectQuayLineFromLeftShore
                    If TrackVectorInfo.VectorRotate = 0 Then
                        _quayLineEndPointFromLeftShore = New Point(xPoint, yPoint)
                        LeftShoreEndPoint = New Point(xPoint, Me.ClientSize.Height - yPoint)
                    Else
                        _quayLineEndPointFromLeftShore = New Point(xPoint, yPoint)
                        LeftShoreEndPoint = New Point(xPoint, Me.ClientSize.Height - yPoint)
                    End If

                Case _isSelectQuayLineFromRightShore
                    If TrackVectorInfo.VectorRotate = 0 Then
                        _quayLineEndPointFromRightShore = New Point(xPoint, yPoint)
                        RightShoreEndPoint = New Point(xPoint, Me.ClientSize.Height - yPoint)
                    Else
                        _quayLineEndPointFromRightShore = New Point(xPoint, yPoint)
                        RightShoreEndPoint = New Point(xPoint, Me.ClientSize.Height - yPoint)
                    End If

                Case _isSelectRuler
                    If TrackVectorInfo.VectorRotate = 0 Then
                        _rulerEndPoint = New Point(CInt(x), CInt(y))
                        _rulerEndPointRotate = New Point(xPoint, yPoint)
                    Else
                        _rulerEndPoint = New Point(rotateX, rotateY)
                        _rulerEndPointRotate = New Point(xPoint, yPoint)
                    End If

            End Select
            ' Only the line layer is redrawn on each move.
            UpdateTrackLinearLinePicture()

            ' The ruler reports to RulerInfoForm and the other two line kinds to the numeric
            ' boxes; quay lines report nothing while moving.
            Select Case True
                Case _isSelectRuler
                    DisplayOwnerRulerLineInfo()
                Case _isSelectTrackLinearLine, _isSelectAxisFlowLine
                    DisplayOwnerTrackLinearLineInfo()
            End Select
        ElseIf Not MouseMovePictureBoxFromTrackLinearLineDrag(xPoint, yPoint) Then
            ' The track-linear line is tested before the axis-flow line, so where the two overlap
            ' the track-linear tooltip wins; a hit on either sets the hand cursor.
            If _trackLinearStartPoint.HasValue AndAlso _trackLinearEndPoint.HasValue AndAlso
            ValidateHitLine(_trackLinearStartPoint.Value, _trackLinearEndPoint.Value, New Point(xPoint, yPoint)) Then
                Dim form As VAt._MainForm = CType(Me.Owner, VAt._MainForm)
                Dim str As String = String.Format(My.Resources.TEXT_TOOLTIP_TRACKLINEAR, String.Format("{0:0.00}", _trackLinearDistanceFromAnalysis), String.Format("{0:0.00}", _trackLinearDegreesFromAnalysis))
                ToolTip_Location.SetToolTip(_viewForm, str)
                _viewForm.Cursor = Cursors.Hand
            ElseIf _axisFlowStartPoint.HasValue AndAlso _axisFlowEndPoint.HasValue AndAlso
            ValidateHitLine(_axisFlowStartPoint.Value, _axisFlowEndPoint.Value, New Point(xPoint, yPoint)) Then
                Dim form As VAt._MainForm = CType(Me.Owner, VAt._MainForm)
                Dim str As String = String.Format(My.Resources.TEXT_TOOLTIP_TRACKLINEAR, String.Format("{0:0.00}", _trackLinearDistanceFromMeshOutput), String.Format("{0:0.00}", _trackLinearDegreesFromMeshOutput))
                ToolTip_Location.SetToolTip(_viewForm, str)
                _viewForm.Cursor = Cursors.Hand
            ElseIf _isDragingMap Then

                ' During a map drag every move redraws with the live offset; nothing is committed
                ' until the button is released.
                RedrawTrackVectorPictureFromMouseMove(xPoint, yPoint)
            ElseIf _locationList.Count > 0 Then
                ' The points and handles are drawn moved left by the bar width while the bar shows.
                If _MainForm.VScrollBar_Magnetic.Visible Then
                    xPoint += _MainForm.VScrollBar_Magnetic.Width
                End If
                ' minValue is the first location whose ±5 px box holds the pointer, or −1 when
                ' there is none.
                minValue = -1
                For ensDefault As Integer = 0 To _locationList.Count - 1
                    If _locationList(ensDefault).X - 5 <= xPoint AndAlso xPoint <= _locationList(ensDefault).X + 5 AndAlso
                        _locationList(ensDefault).Y - 5 <= yPoint AndAlso yPoint <= _locationList(ensDefault).Y + 5 Then
                        minValue = ensDefault
                        Exit For
                    End If
                Next
                ' While a handle is held and the pointer is over no location, nothing changes, so
                ' the handle stays on its last location. Otherwise the tooltip is updated, a held
                ' handle moves to the hovered EnsNo, and only then is the owner told through
                ' EnsembleChangeBackActionFromVector.
                If minValue <> -1 OrElse (Not _isDragingEnsembleStart AndAlso Not _isDragingEnsembleEnd) Then

                    If minValue >= 0 Then
                        Dim tooltipStr As String = String.Empty
                        If MainFormInfo.BedloadVel Then
                            tooltipStr = My.Resources.TEXT_TOOLTIP_TRACKVECTOR_BEDLOAD
                        Else
                            tooltipStr = My.Resources.TEXT_TOOLTIP_TRACKVECTOR_VELOCITY
                        End If
                        ToolTip_Location.SetToolTip(_viewForm, String.Format(tooltipStr, _locationList(minValue).EnsNo, _locationList(minValue).Distance, _locationList(minValue).FlowDirection, _locationList(minValue).Velocity))
                    Else
                        ToolTip_Location.RemoveAll()
                    End If
                    Select Case True
                        ' A handle is held here only when minValue is at least 0 (checked above),
                        ' so the list index is valid.
                        Case _isDragingEnsembleStart
                            'selectValue上書き
                            _selectStartValue = _locationList(minValue).EnsNo
                            UpdateEnsemblePointPicture()
                        Case _isDragingEnsembleEnd
                            _selectEndValue = _locationList(minValue).EnsNo
                            UpdateEnsemblePointPicture()
                        ' On a plain hover only the cursor changes, to a hand over either handle,
                        ' and the method returns before the owner is notified.
                        Case Else
                            If _MainForm.CheckBox_DisplayEnsembleSelect.Checked Then
                                Dim indexStartLocation As Integer = myFnc.GetRangeEnsemble(_selectStartValue) - DrawStartEns
                                If indexStartLocation >= 0 AndAlso _locationList.Count >= indexStartLocation + 1 Then
                                    Dim locationStart As New Point
                                    locationStart.X = _locationList(indexStartLocation).X
                                    locationStart.Y = _locationList(indexStartLocation).Y
                                    Dim isHitStart As Boolean = (locationStart.X - 5 <= xPoint AndAlso xPoint <= locationStart.X + 5) AndAlso (locationStart.Y - 5 <= yPoint AndAlso yPoint <= locationStart.Y + 5)

                                    Dim indexEndLocation As Integer = myFnc.GetRangeEnsemble(_selectEndValue) - DrawStartEns
                                    If indexEndLocation >= 0 AndAlso _locationList.Count >= indexEndLocation + 1 Then
                                        Dim locationEnd As New Point
                                        locationEnd.X = _locationList(indexEndLocation).X
                                        locationEnd.Y = _locationList(indexEndLocation).Y
                                        Dim isHitEnd As Boolean = (locationEnd.X - 5 <= xPoint AndAlso xPoint <= locationEnd.X + 5) AndAlso (locationEnd.Y - 5 <= yPoint AndAlso yPoint <= locationEnd.Y + 5)
                                        If isHitStart OrElse isHitEnd Then
                                            Me._viewForm.Cursor = Cursors.Hand
                                        Else
                                            If Not _isDragingEnsembleStart AndAlso Not _isDragingEnsembleEnd Then Me._viewForm.Cursor = Cursors.Default
                                        End If
                                    End If
                                End If
                            End If
                            Exit Sub
                    End Select

                    ' Only a _MainForm owner is notified; with any other owner, or none, the range
                    ' still changes on this form.
                    If Me.Owner IsNot Nothing Then

                        If TypeOf Me.Owner Is _MainForm Then
                            Dim top As _MainForm = Me.Owner
                            top.EnsembleChangeBackActionFromVector()
                        End If

                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns True and moves the grabbed line while a line drag is active. The mouse is clamped to
    ''' the client area, both ends shift by the mouse delta since the press, and LimitPoint keeps
    ''' them inside. Example: start (100, 50), size (40, −20), press at (120, 45) and mouse now at
    ''' (130, 60) give start (110, 65) and end (150, 45).
    ''' </summary>
    Private Function MouseMovePictureBoxFromTrackLinearLineDrag(ByVal xPoint As Integer, ByVal yPoint As Integer) As Boolean
        If _isDragingLinearLineAnalysis OrElse _isDragingLinearLineMeshOutput Then
            Dim newMoveY As Integer = yPoint
            Dim newMoveX As Integer = xPoint
            Select Case True
                Case xPoint < 0
                    newMoveX = 0
                Case xPoint > Me.ClientSize.Width
                    newMoveX = Me.ClientSize.Width
            End Select
            Select Case True
                Case yPoint < 0
                    newMoveY = 0
                Case yPoint > Me.ClientSize.Height
                    newMoveY = Me.ClientSize.Height
            End Select

            Dim newStartX As Integer = _trackLinearStartPointBeforeDrag.Value.X - (_mousePointBeforeDrag.Value.X - newMoveX)
            Dim newStartY As Integer = _trackLinearStartPointBeforeDrag.Value.Y - (_mousePointBeforeDrag.Value.Y - newMoveY)
            Dim newEndX As Integer = _trackLinearStartPointBeforeDrag.Value.X + _trackLinearSizeBeforeDrag.Value.Width - (_mousePointBeforeDrag.Value.X - newMoveX)
            Dim newEndY As Integer = _trackLinearStartPointBeforeDrag.Value.Y + _trackLinearSizeBeforeDrag.Value.Height - (_mousePointBeforeDrag.Value.Y - newMoveY)

            Select Case True
                Case _isDragingLinearLineAnalysis
                    LimitPoint(_trackLinearStartPoint.Value, _trackLinearSizeBeforeDrag.Value, newStartX, newStartY, newEndX, newEndY)

                    _trackLinearStartPoint = New Point(newStartX, newStartY)

                    _trackLinearEndPoint = New Point(newEndX, newEndY)
                Case _isDragingLinearLineMeshOutput
                    LimitPoint(_axisFlowStartPoint.Value, _trackLinearSizeBeforeDrag.Value, newStartX, newStartY, newEndX, newEndY)

                    _axisFlowStartPoint = New Point(newStartX, newStartY)

                    _axisFlowEndPoint = New Point(newEndX, newEndY)
            End Select


            '----------------------------------------
            ' lineの描画
            '----------------------------------------
            UpdateTrackLinearLinePicture()
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Reloads the location list reference from Pblc after checkQform_BankHokan, then redraws every
    ''' layer at the current size; the bitmaps must already exist.
    ''' </summary>
    Public Sub RedrawForm()
        checkQform_BankHokan()
        Dim trackX As Integer = CInt(Me.TransparentPictureBox_TrackPoint.ClientSize.Width / 2)
        Dim trackY As Integer = CInt(Me.TransparentPictureBox_TrackPoint.ClientSize.Height / 2)
        _locationList = Pblc.TrackVectorLocationInfoList
        DrawAllPicture()

    End Sub


    ''' <summary>
    ''' Shifts every stored logical line point by the scroll bar width: left when the bar appears,
    ''' right when it hides. Only the track-linear and axis-flow display points are rebuilt here;
    ''' ruler and quay display points keep their values. Example: a 17 px bar appearing moves X 200
    ''' to 183.
    ''' </summary>
    Public Sub ResizeForm(ByVal visibleVScroll As Boolean)
        Dim width As Single = _MainForm.VScrollBar_Magnetic.Width
        If visibleVScroll Then
            width *= -1
        End If

        If _trackLinearStartPoint.HasValue AndAlso _trackLinearStartPoint.HasValue Then
            _trackLinearStartPoint = New Point(CInt(_trackLinearStartPoint.Value.X + width), _trackLinearStartPoint.Value.Y)
        End If
        If _trackLinearEndPoint.HasValue AndAlso _trackLinearEndPoint.HasValue Then
            _trackLinearEndPoint = New Point(CInt(_trackLinearEndPoint.Value.X + width), _trackLinearEndPoint.Value.Y)
        End If
        If _axisFlowStartPoint.HasValue AndAlso _axisFlowStartPoint.HasValue Then
            _axisFlowStartPoint = New Point(CInt(_axisFlowStartPoint.Value.X + width), _axisFlowStartPoint.Value.Y)
        End If
        If _axisFlowEndPoint.HasValue AndAlso _axisFlowEndPoint.HasValue Then
            _axisFlowEndPoint = New Point(CInt(_axisFlowEndPoint.Value.X + width), _axisFlowEndPoint.Value.Y)
        End If
        If _rulerStartPoint.HasValue AndAlso _rulerStartPoint.HasValue Then
            _rulerStartPoint = New Point(CInt(_rulerStartPoint.Value.X + width), _rulerStartPoint.Value.Y)
        End If
        If _rulerEndPoint.HasValue AndAlso _rulerEndPoint.HasValue Then
            _rulerEndPoint = New Point(CInt(_rulerEndPoint.Value.X + width), _rulerEndPoint.Value.Y)
        End If
        If _quayLineStartPointFromLeftShore.HasValue AndAlso _quayLineStartPointFromLeftShore.HasValue Then
            _quayLineStartPointFromLeftShore = New Point(CInt(_quayLineStartPointFromLeftShore.Value.X + width), _quayLineStartPointFromLeftShore.Value.Y)
        End If
        If _quayLineEndPointFromLeftShore.HasValue AndAlso _quayLineEndPointFromLeftShore.HasValue Then
            _quayLineEndPointFromLeftShore = New Point(CInt(_quayLineEndPointFromLeftShore.Value.X + width), _quayLineEndPointFromLeftShore.Value.Y)
        End If
        If _quayLineStartPointFromRightShore.HasValue AndAlso _quayLineStartPointFromRightShore.HasValue Then
            _quayLineStartPointFromRightShore = New Point(CInt(_quayLineStartPointFromRightShore.Value.X + width), _quayLineStartPointFromRightShore.Value.Y)
        End If
        If _quayLineEndPointFromRightShore.HasValue AndAlso _quayLineEndPointFromRightShore.HasValue Then
            _quayLineEndPointFromRightShore = New Point(CInt(_quayLineEndPointFromRightShore.Value.X + width), _quayLineEndPointFromRightShore.Value.Y)
        End If

        Dim trackX As Integer = CInt(Me.TransparentPictureBox_TrackPoint.ClientSize.Width / 2)
        Dim trackY As Integer = CInt(Me.TransparentPictureBox_TrackPoint.ClientSize.Height / 2)
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim rotateX As Integer = 0
        Dim rotateY As Integer = 0
        ' With no rotation the display points equal the logical ones; otherwise they are turned by
        ' −VectorRotate about the picture centre.
        If TrackVectorInfo.VectorRotate = 0 Then
            If _trackLinearStartPoint.HasValue AndAlso _trackLinearEndPoint.HasValue Then
                x = _trackLinearStartPoint.Value.X
                y = _trackLinearStartPoint.Value.Y
                _trackLinearStartPointRotate = New Point(x, y)
                x = _trackLinearEndPoint.Value.X
                y = _trackLinearEndPoint.Value.Y
                _trackLinearEndPointRotate = New Point(x, y)
            End If
            If _axisFlowStartPoint.HasValue AndAlso _axisFlowEndPoint.HasValue Then
                x = _axisFlowStartPoint.Value.X
                y = _axisFlowStartPoint.Value.Y
                _axisFlowStartPointRotate = New Point(x, y)
                x = _axisFlowEndPoint.Value.X
                y = _axisFlowEndPoint.Value.Y
                _axisFlowEndPointRotate = New Point(x, y)
            End If


        Else
            If _trackLinearStartPoint.HasValue AndAlso _trackLinearEndPoint.HasValue Then
                x = _trackLinearStartPoint.Value.X
                y = _trackLinearStartPoint.Value.Y
                rotateX = CInt(myFnc.CalcRotateMatrixFromX(x, y, -TrackVectorInfo.VectorRotate, trackX, trackY))
                rotateY = CInt(myFnc.CalcRotateMatrixFromY(x, y, -TrackVectorInfo.VectorRotate, trackX, trackY))
                _trackLinearStartPointRotate = New Point(rotateX, rotateY)
                x = _trackLinearEndPoint.Value.X
                y = _trackLinearEndPoint.Value.Y
                rotateX = CInt(myFnc.CalcRotateMatrixFromX(x, y, -TrackVectorInfo.VectorRotate, trackX, trackY))
                rotateY = CInt(myFnc.CalcRotateMatrixFromY(x, y, -TrackVectorInfo.VectorRotate, trackX, trackY))
                _trackLinearEndPointRotate = New Point(rotateX, rotateY)
            End If
            If _axisFlowStartPoint.HasValue AndAlso _axisFlowEndPoint.HasValue Then
                x = _axisFlowStartPoint.Value.X
                y = _axisFlowStartPoint.Value.Y
                rotateX = CInt(myFnc.CalcRotateMatrixFromX(x, y, -TrackVectorInfo.VectorRotate, trackX, trackY))
                rotateY = CInt(myFnc.CalcRotateMatrixFromY(x, y, -TrackVectorInfo.VectorRotate, trackX, trackY))
                _axisFlowStartPointRotate = New Point(rotateX, rotateY)
                x = _axisFlowEndPoint.Value.X
                y = _axisFlowEndPoint.Value.Y
                rotateX = CInt(myFnc.CalcRotateMatrixFromX(x, y, -TrackVectorInfo.VectorRotate, trackX, trackY))
                rotateY = CInt(myFnc.CalcRotateMatrixFromY(x, y, -TrackVectorInfo.VectorRotate, trackX, trackY))
                _axisFlowEndPointRotate = New Point(rotateX, rotateY)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps a moved line inside this form's client area, one axis at a time. A start that leaves
    ''' the area is pinned to the edge, and the end is rebuilt from beforeStartPoint plus the size;
    ''' an end that leaves is pinned, and the start falls back to beforeStartPoint. Example: client
    ''' width 500, beforeStartPoint.X 10, size width 100 and new start X −5 give start 0 and end
    ''' 110.
    ''' </summary>
    Private Sub LimitPoint(ByVal beforeStartPoint As Point, ByVal beforeEndSize As Size, ByRef newStartX As Integer, ByRef newStartY As Integer, ByRef newEndX As Integer, ByRef newEndY As Integer)
        Select Case True
            Case newStartX < 0
                newStartX = 0
                newEndX = beforeStartPoint.X + beforeEndSize.Width
            Case newStartX > Me.ClientSize.Width
                newStartX = Me.ClientSize.Width
                newEndX = beforeStartPoint.X + beforeEndSize.Width
        End Select
        Select Case True
            Case newEndX < 0
                newEndX = 0
                newStartX = beforeStartPoint.X
            Case newEndX > Me.ClientSize.Width
                newEndX = Me.ClientSize.Width
                newStartX = beforeStartPoint.X
        End Select
        Select Case True
            Case newStartY < 0
                newStartY = 0
                newEndY = beforeStartPoint.Y + beforeEndSize.Height
            Case newStartY > Me.ClientSize.Height
                newStartY = Me.ClientSize.Height
                newEndY = beforeStartPoint.Y + beforeEndSize.Height
        End Select
        Select Case True
            Case newEndY < 0
                newEndY = 0
                newStartY = beforeStartPoint.Y
            Case newEndY > Me.ClientSize.Height
                newEndY = Me.ClientSize.Height
                newStartY = beforeStartPoint.Y
        End Select

    End Sub

    ''' <summary>
    ''' Measures the line being drawn and writes its course into the matching numeric box. The
    ''' newest _lineData entry picks the discharge or main variant; the discharge variant writes to
    ''' the cfgDischarge box and copies the value to the main form's box. GGA mode, or combo mode
    ''' with GGA data, measures in latitude/longitude; the other modes use XY. Both results are kept
    ''' for the hover tooltips.
    ''' </summary>
    Private Sub DisplayOwnerTrackLinearLineInfo()
        Dim cfgDischargeForm As cfgDischarge = Nothing
        If _isCallOfDischarge Then
            ' My.Forms returns the default cfgDischarge instance, creating it if needed, and this
            ' is only done in discharge mode.
            cfgDischargeForm = My.Forms.cfgDischarge
        End If
        Dim form As VAt._MainForm = CType(Me.Owner, VAt._MainForm)
        ' Last throws on an empty list. This method is reached only while a track-linear or
        ' axis-flow flag is raised, and Begin* pushes an entry whenever it raises one.
        Dim selectMode As Integer = _lineData.Last
        Dim startPoint As New Point
        Dim endPoint As New Point

        Dim bearingBox As NumericUpDown = Nothing
        Dim mirrorBearingBox As NumericUpDown = Nothing

        Select Case True
            Case _isSelectTrackLinearLine
                startPoint = _trackLinearStartPoint.Value
                endPoint = _trackLinearEndPoint.Value
                If selectMode = DrawLineType.TrackLinearDischarge Then
                    bearingBox = cfgDischargeForm.NumericUpDown_Linear_ManualFixed
                    mirrorBearingBox = form.NumericUpDown_Linear_ManualFixed
                Else
                    bearingBox = form.NumericUpDown_Linear_ManualFixed
                    mirrorBearingBox = Nothing
                End If
            Case _isSelectAxisFlowLine
                startPoint = _axisFlowStartPoint.Value
                endPoint = _axisFlowEndPoint.Value
                If selectMode = DrawLineType.AxisFlowDischarge Then
                    bearingBox = cfgDischargeForm.NumericUpDown_TSW_ManualFixed
                    mirrorBearingBox = form.NumericUpDown_SW_ManualFixed
                Else
                    bearingBox = form.NumericUpDown_SW_ManualFixed
                    mirrorBearingBox = Nothing
                End If
        End Select

        Dim fCourse As Double = 0.0
        Dim fKyori As Double = 0.0

        If _MainForm.RadioButtonDrawGGA.Checked Then

            Dim latLngInfo1 As LatiudeLongitudeInfoClass = ConvertLocationToLatLogInfo(startPoint)
            Dim latLngInfo2 As LatiudeLongitudeInfoClass = ConvertLocationToLatLogInfo(endPoint)
            fCourse = myFnc.Course(latLngInfo1.Latitude, latLngInfo1.Longitude, latLngInfo2.Latitude, latLngInfo2.Longitude)
            fKyori = myFnc.GetDistance(latLngInfo1.Latitude, latLngInfo1.Longitude, latLngInfo2.Latitude, latLngInfo2.Longitude, True)
            fKyori *= 1852
        ElseIf _MainForm.RadioButtonDrawVTG.Checked Then
            Dim locationInfoBt1 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(startPoint)
            Dim locationInfoBt2 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(endPoint)
            ' The course takes negated Y values while the distance takes Y as is; a sign change on
            ' both points leaves a distance unchanged.
            fCourse = myFnc.GetBTCourse(locationInfoBt1.PointX, -locationInfoBt1.PointY, locationInfoBt2.PointX, -locationInfoBt2.PointY)
            fKyori = myFnc.GetBTDistance(locationInfoBt1.PointX, locationInfoBt1.PointY, locationInfoBt2.PointX, locationInfoBt2.PointY)
        ElseIf _MainForm.RadioButtonDrawBT.Checked Then
            Dim locationInfoBt1 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(startPoint)
            Dim locationInfoBt2 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(endPoint)
            fCourse = myFnc.GetBTCourse(locationInfoBt1.PointX, -locationInfoBt1.PointY, locationInfoBt2.PointX, -locationInfoBt2.PointY)
            fKyori = myFnc.GetBTDistance(locationInfoBt1.PointX, locationInfoBt1.PointY, locationInfoBt2.PointX, locationInfoBt2.PointY)

        ElseIf _MainForm.RadioButtonDrawCombo.Checked Then
            If HasGGAsomething Then
                Dim latLngInfo1 As LatiudeLongitudeInfoClass = ConvertLocationToLatLogInfo(startPoint)
                Dim latLngInfo2 As LatiudeLongitudeInfoClass = ConvertLocationToLatLogInfo(endPoint)
                fCourse = myFnc.Course(latLngInfo1.Latitude, latLngInfo1.Longitude, latLngInfo2.Latitude, latLngInfo2.Longitude)
                fKyori = myFnc.GetDistance(latLngInfo1.Latitude, latLngInfo1.Longitude, latLngInfo2.Latitude, latLngInfo2.Longitude, True)
                fKyori *= 1852
            Else
                Dim locationInfoBt1 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(startPoint)
                Dim locationInfoBt2 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(endPoint)
                fCourse = myFnc.GetBTCourse(locationInfoBt1.PointX, -locationInfoBt1.PointY, locationInfoBt2.PointX, -locationInfoBt2.PointY)
                fKyori = myFnc.GetBTDistance(locationInfoBt1.PointX, locationInfoBt1.PointY, locationInfoBt2.PointX, locationInfoBt2.PointY)
            End If
        End If
        ' Rounded to two places away from zero, so 45.125 becomes 45.13. The value must lie
        ' between the box's Minimum and Maximum or the NumericUpDown setter throws, and the mouse
        ' handler logs that. If no draw-mode radio button is checked, course and distance both
        ' stay 0.
        bearingBox.Value = CDec(Math.Round(fCourse, 2, MidpointRounding.AwayFromZero))
        If Not mirrorBearingBox Is Nothing Then
            mirrorBearingBox.Value = bearingBox.Value
        End If
        Select Case True
            Case _isSelectTrackLinearLine
                _trackLinearDistanceFromAnalysis = fKyori
                _trackLinearDegreesFromAnalysis = fCourse
            Case _isSelectAxisFlowLine
                _trackLinearDistanceFromMeshOutput = fKyori
                _trackLinearDegreesFromMeshOutput = fCourse
        End Select
    End Sub

    ''' <summary>
    ''' Ruler version of the line measurement: shown as two-decimal text in RulerInfoForm and kept
    ''' in the ruler fields. It needs both ruler points, which exist only while the end is being
    ''' moved.
    ''' </summary>
    Private Sub DisplayOwnerRulerLineInfo()
        Dim form As RulerInfoForm = My.Forms.RulerInfoForm
        Dim startPoint As Point = _rulerStartPoint.Value
        Dim endPoint As Point = _rulerEndPoint.Value
        Dim fCourse As Double = 0.0
        Dim fKyori As Double = 0.0

        If _MainForm.RadioButtonDrawGGA.Checked Then
            Dim latLngInfo1 As LatiudeLongitudeInfoClass = ConvertLocationToLatLogInfo(startPoint)
            Dim latLngInfo2 As LatiudeLongitudeInfoClass = ConvertLocationToLatLogInfo(endPoint)
            fCourse = myFnc.Course(latLngInfo1.Latitude, latLngInfo1.Longitude, latLngInfo2.Latitude, latLngInfo2.Longitude)
            fKyori = myFnc.GetDistance(latLngInfo1.Latitude, latLngInfo1.Longitude, latLngInfo2.Latitude, latLngInfo2.Longitude, True)
            fKyori *= 1852
        ElseIf _MainForm.RadioButtonDrawVTG.Checked Then
            Dim locationInfoBt1 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(startPoint)
            Dim locationInfoBt2 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(endPoint)
            fCourse = myFnc.GetBTCourse(locationInfoBt1.PointX, -locationInfoBt1.PointY, locationInfoBt2.PointX, -locationInfoBt2.PointY)
            fKyori = myFnc.GetBTDistance(locationInfoBt1.PointX, locationInfoBt1.PointY, locationInfoBt2.PointX, locationInfoBt2.PointY)
        ElseIf _MainForm.RadioButtonDrawBT.Checked Then

            Dim locationInfoBt1 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(startPoint)
            Dim locationInfoBt2 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(endPoint)
            fCourse = myFnc.GetBTCourse(locationInfoBt1.PointX, -locationInfoBt1.PointY, locationInfoBt2.PointX, -locationInfoBt2.PointY)
            fKyori = myFnc.GetBTDistance(locationInfoBt1.PointX, locationInfoBt1.PointY, locationInfoBt2.PointX, locationInfoBt2.PointY)
        ElseIf _MainForm.RadioButtonDrawCombo.Checked Then
            If HasGGAsomething Then
                Dim latLngInfo1 As LatiudeLongitudeInfoClass = ConvertLocationToLatLogInfo(startPoint)
                Dim latLngInfo2 As LatiudeLongitudeInfoClass = ConvertLocationToLatLogInfo(endPoint)
                fCourse = myFnc.Course(latLngInfo1.Latitude, latLngInfo1.Longitude, latLngInfo2.Latitude, latLngInfo2.Longitude)
                fKyori = myFnc.GetDistance(latLngInfo1.Latitude, latLngInfo1.Longitude, latLngInfo2.Latitude, latLngInfo2.Longitude, True)
                fKyori *= 1852
            Else
                Dim locationInfoBt1 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(startPoint)
                Dim locationInfoBt2 As DisplayPointXYInfoClass = ConvertLocationToLocationInfoBT(endPoint)
                fCourse = myFnc.GetBTCourse(locationInfoBt1.PointX, -locationInfoBt1.PointY, locationInfoBt2.PointX, -locationInfoBt2.PointY)
                fKyori = myFnc.GetBTDistance(locationInfoBt1.PointX, locationInfoBt1.PointY, locationInfoBt2.PointX, locationInfoBt2.PointY)
            End If
        End If
        ' Only the display is cut to two decimals; the stored values keep full precision.
        form.TextBox_Degree.Text = String.Format("{0:0.00}", fCourse)
        form.TextBox_Distance.Text = String.Format("{0:0.00}", fKyori)
        _rulerDistance = fKyori
        _rulerDegrees = fCourse

    End Sub

    ''' <summary>
    ''' Turns a centre-origin point into latitude and longitude through GetLatitude and
    ''' GetLongitude.
    ''' </summary>
    Private Function ConvertLocationToLatLogInfo(ByVal locationInfo As Point) As LatiudeLongitudeInfoClass
        Return New LatiudeLongitudeInfoClass With {
                .Latitude = GetLatitude(locationInfo.X, locationInfo.Y),
                .Longitude = GetLongitude(locationInfo.X, locationInfo.Y)
                }
    End Function
    '指定位置の緯度を地図上のマウス座標から計算する
    Private Function GetLatitude(ByVal xPoint As Integer, ByVal yPoint As Integer) As Double
        ' Reads the visible corners from the main form; TryParse leaves 0 on bad text. The centre
        ' is the mean of the corners, converted by ConvertDegreesIrregularToRegular and back. From
        ' there DRlat1 sets out along the point's course from Fun_Ryuukou, by its pixel distance
        ' from the origin times mapSf.
        Dim visible_Long_SW As Double = 0.0
        Dim visible_Long_NE As Double = 0.0
        Dim visible_Lat_SW As Double = 0.0
        Dim visible_Lat_NE As Double = 0.0
        Dim sf_Lat As Double
        Dim sf_Lng As Double

        'cmマップのサイズ
        Dim base_Long_SW_Def As Double
        Dim base_Long_NE_Def As Double
        Dim base_Lat_SW_Def As Double
        Dim base_Lat_NE_Def As Double

        With CType(Me.Owner, _MainForm)
            Double.TryParse(.TextBoxLngSW.Text, visible_Long_SW)
            Double.TryParse(.TextBoxLngNE.Text, visible_Long_NE)
            Double.TryParse(.TextBoxLatSW.Text, visible_Lat_SW)
            Double.TryParse(.TextBoxLatNE.Text, visible_Lat_NE)
        End With

        '表示中の緯度経度をsecに変換
        base_Long_SW_Def = myFnc.ConvertDegreesIrregularToRegular(visible_Long_SW)
        base_Long_NE_Def = myFnc.ConvertDegreesIrregularToRegular(visible_Long_NE)
        base_Lat_SW_Def = myFnc.ConvertDegreesIrregularToRegular(visible_Lat_SW)
        base_Lat_NE_Def = myFnc.ConvertDegreesIrregularToRegular(visible_Lat_NE)

        Dim lat As Double = myFnc.ConvertDegreesRegularToIrregular((base_Lat_SW_Def + base_Lat_NE_Def) / 2)
        Dim lon As Double = myFnc.ConvertDegreesRegularToIrregular((base_Long_SW_Def + base_Long_NE_Def) / 2)

        ' The east-west span along the southern edge and the north-south span along the western
        ' edge; their diagonal is matched with the pixel diagonal of the main picture's width and
        ' this picture's height.
        Dim distance1 As Double = myFnc.CalcDistance(visible_Lat_SW, visible_Long_NE, visible_Lat_SW, visible_Long_SW, True) * 1852
        Dim distance2 As Double = myFnc.CalcDistance(visible_Lat_NE, visible_Long_SW, visible_Lat_SW, visible_Long_SW, True) * 1852

        Dim longDegreesDistance As Double = Math.Sqrt(distance1 ^ 2 + distance2 ^ 2)
        Dim longDegreesPixel As Double = Math.Sqrt(_MainForm.PictureBox_TrackVector.ClientSize.Width ^ 2 +
                                                   TransparentPictureBox_TrackPoint.ClientSize.Height ^ 2)
        ' Metres per pixel along the diagonal. Example: a 284 x 261 map has a diagonal of about
        ' 385.7 px. If the view diagonal is 771.4 m, mapSf is 2, and the point (30, 40) lies 50
        ' px, or 100 m, from the centre, handed on as 100 / 1852.
        Dim mapSf As Double = longDegreesDistance / longDegreesPixel

        Dim dis As Double = Math.Sqrt(xPoint ^ 2 + yPoint ^ 2) * mapSf

        Dim course As Single = myFnc.Fun_Ryuukou(xPoint, yPoint)

        Return myFnc.DRlat1(lat, course, dis / 1852, True)
    End Function
    '指定位置の経度を地図上のマウス座標から計算する
    Private Function GetLongitude(ByVal xPoint As Integer, ByVal yPoint As Integer) As Double
        ' Follows the same steps as GetLatitude, but takes its scale from the single SW-to-NE
        ' corner distance instead of two edge spans, and returns a longitude from DRlong1.
        Dim visible_Long_SW As Double = 0.0
        Dim visible_Long_NE As Double = 0.0
        Dim visible_Lat_SW As Double = 0.0
        Dim visible_Lat_NE As Double = 0.0
        Dim sf_Lat As Double
        Dim sf_Lng As Double

        'cmマップのサイズ
        Dim base_Long_SW_Def As Double
        Dim base_Long_NE_Def As Double
        Dim base_Lat_SW_Def As Double
        Dim base_Lat_NE_Def As Double

        With CType(Me.Owner, _MainForm)
            Double.TryParse(.TextBoxLngSW.Text, visible_Long_SW)
            Double.TryParse(.TextBoxLngNE.Text, visible_Long_NE)
            Double.TryParse(.TextBoxLatSW.Text, visible_Lat_SW)
            Double.TryParse(.TextBoxLatNE.Text, visible_Lat_NE)
        End With

        '表示中の経緯度をsecに変換
        base_Long_SW_Def = myFnc.ConvertDegreesIrregularToRegular(visible_Long_SW)
        base_Long_NE_Def = myFnc.ConvertDegreesIrregularToRegular(visible_Long_NE)
        base_Lat_SW_Def = myFnc.ConvertDegreesIrregularToRegular(visible_Lat_SW)
        base_Lat_NE_Def = myFnc.ConvertDegreesIrregularToRegular(visible_Lat_NE)

        Dim lat As Double = myFnc.ConvertDegreesRegularToIrregular((base_Lat_SW_Def + base_Lat_NE_Def) / 2)
        Dim lon As Double = myFnc.ConvertDegreesRegularToIrregular((base_Long_SW_Def + base_Long_NE_Def) / 2)

        Dim distance1 As Double = myFnc.CalcDistance(visible_Lat_NE, visible_Long_NE, visible_Lat_SW, visible_Long_SW, True) * 1852

        Dim longDegreesPixel As Double = Math.Sqrt(_MainForm.PictureBox_TrackVector.ClientSize.Width ^ 2 + TransparentPictureBox_TrackPoint.ClientSize.Height ^ 2)
        Dim mapSf As Double = distance1 / longDegreesPixel

        Dim dis As Double = Math.Sqrt(xPoint ^ 2 + yPoint ^ 2) * mapSf

        Dim course As Single = myFnc.Fun_Ryuukou(xPoint, yPoint)
        Dim distanceResult As Double

        distanceResult = myFnc.DRlong1(lat, lon, course, (dis / 1852), True)
        Return distanceResult
    End Function
    ''' <summary>
    ''' Linear pixel-to-coordinate mapping on the latitude/longitude boxes: X counted from the SW
    ''' longitude, Y counted down from the NE latitude.
    ''' </summary>
    Private Function ConvertLocationToLocationInfo(ByVal locationInfo As Point) As Point
        Return New Point With {
                .X = GetLocationX(locationInfo.X),
                .Y = GetLocationY(locationInfo.Y)
                }
    End Function


    ''' <summary>
    ''' Builds an XY point from GetLocationBTX and GetLocationBTY for the BT, VTG and combo
    ''' measurements.
    ''' </summary>
    Private Function ConvertLocationToLocationInfoBT(ByVal locationInfo As Point) As DisplayPointXYInfoClass
        Return New DisplayPointXYInfoClass With {
                .PointX = GetLocationBTX(locationInfo.X),
                .PointY = GetLocationBTY(locationInfo.Y)
                }
    End Function
    '指定位置の経度を地図上のマウス座標から計算する
    Private Function GetLocationX(ByVal xPoint As Integer) As Double
        ' Longitude at a pixel column: the SW longitude plus the column times degrees per pixel of
        ' this picture's width. The scale is an absolute value, so values always grow from SW with
        ' the column.
        Dim visible_Long_SW As Double = 0.0
        Dim visible_Long_NE As Double = 0.0
        Dim sf_Lng As Double

        With CType(Me.Owner, _MainForm)
            Double.TryParse(.TextBoxLngSW.Text, visible_Long_SW)
            Double.TryParse(.TextBoxLngNE.Text, visible_Long_NE)
        End With

        sf_Lng = Math.Abs((visible_Long_NE - visible_Long_SW) / TransparentPictureBox_TrackPoint.ClientSize.Width)

        Return visible_Long_SW + xPoint * sf_Lng 'X方向スケールを乗ずる
    End Function
    '指定位置の緯度を地図上のマウス座標から計算する
    Private Function GetLocationY(ByVal yPoint As Integer) As Double
        ' Latitude at a pixel row counted down from the NE edge. Example: NE 35.0 and SW 34.9 over
        ' 200 px give 0.0005 per pixel, so row 40 maps to 34.98.
        Dim visible_Lat_SW As Double = 0.0
        Dim visible_Lat_NE As Double = 0.0
        Dim sf_Lat As Double

        With CType(Me.Owner, _MainForm)
            Double.TryParse(.TextBoxLatSW.Text, visible_Lat_SW)
            Double.TryParse(.TextBoxLatNE.Text, visible_Lat_NE)
        End With

        sf_Lat = Math.Abs((visible_Lat_NE - visible_Lat_SW) / TransparentPictureBox_TrackPoint.ClientSize.Height)

        Return visible_Lat_NE - yPoint * sf_Lat 'Y方向スケールを乗ずる
    End Function
    '指定位置のX座標を地図上のマウス座標から計算する
    Private Function GetLocationBTX(ByVal xPoint As Integer) As Double
        Dim visible_X_SW As Double = 0.0
        Dim visible_X_NE As Double = 0.0
        Dim sf_X As Double

        With CType(Me.Owner, _MainForm)
            Double.TryParse(.TextBox_X_SW.Text, visible_X_SW)
            Double.TryParse(.TextBox_X_NE.Text, visible_X_NE)
        End With

        ' Linear mapping with pixels counted from the left edge. Example: X_SW 0 and X_NE 284 on a
        ' 284 px wide map turn pixel 100 into 100.
        sf_X = Math.Abs((visible_X_NE - visible_X_SW) / _MainForm.PictureBox_TrackVector.ClientSize.Width)

        Return visible_X_SW + xPoint * sf_X 'X方向スケールを乗ずる
    End Function
    '指定位置のY座標を地図上のマウス座標から計算する
    Private Function GetLocationBTY(ByVal yPoint As Integer) As Double
        ' XY Y at a pixel row counted down from Y_NE. Example: Y_SW 0 and Y_NE 261 on a 261 px
        ' high picture map row 61 to 200.
        Dim visible_Y_SW As Double = 0.0
        Dim visible_Y_NE As Double = 0.0
        Dim sf_Y As Double

        With CType(Me.Owner, _MainForm)
            Double.TryParse(.TextBox_Y_SW.Text, visible_Y_SW)
            Double.TryParse(.TextBox_Y_NE.Text, visible_Y_NE)
        End With

        sf_Y = Math.Abs((visible_Y_NE - visible_Y_SW) / TransparentPictureBox_TrackPoint.ClientSize.Height)

        Return visible_Y_NE - yPoint * sf_Y 'Y方向スケールを乗ずる
    End Function
    ''' <summary>
    ''' Point overload: the X and Y differences go through CInt and then to the integer overload.
    ''' </summary>
    Private Function CalculateDistance(ByVal startPoint As Point, ByVal endPoint As Point) As Double
        Dim xDifferences As Double = endPoint.X - startPoint.X
        Dim yDifferences As Double = endPoint.Y - startPoint.Y
        Return CalculateDistance(CInt(xDifferences), CInt(yDifferences))
    End Function
    ''' <summary>
    ''' Pixel length of a difference. Outside BT mode it is converted using the east-west span of
    ''' the visible area along its southern edge (GetDistance times 1852) per pixel of the main
    ''' picture's full Width. Example: 100 px on a 500 px picture spanning 2000 gives 400. In BT
    ''' mode the pixel length is returned unchanged.
    ''' </summary>
    Private Function CalculateDistance(ByVal xDifferences As Integer, ByVal yDifferences As Integer) As Double

        Dim distance As Double = Math.Sqrt(xDifferences ^ 2 + yDifferences ^ 2)
        If Not _MainForm.RadioButtonDrawBT.Checked Then
            Dim BaseLatitudeMinimum As Double = 0.0
            Dim BaseLongitudeMinimum As Double = 0.0
            Dim BaseLatitudeMaximum As Double = 0.0
            Dim BaseLongitudeMaximum As Double = 0.0

            With CType(Me.Owner, _MainForm)
                Double.TryParse(.TextBoxLatSW.Text, BaseLatitudeMinimum)
                Double.TryParse(.TextBoxLngSW.Text, BaseLongitudeMinimum)
                Double.TryParse(.TextBoxLatNE.Text, BaseLatitudeMaximum)
                Double.TryParse(.TextBoxLngNE.Text, BaseLongitudeMaximum)
                Dim BaseLonger As Double = myFnc.GetDistance(BaseLatitudeMinimum, BaseLongitudeMinimum, BaseLatitudeMinimum, BaseLongitudeMaximum, True) * 1852
                distance = distance / .PictureBox_TrackVector.Width * BaseLonger
            End With

        End If
        Return distance
    End Function
    ''' <summary>
    ''' Signed end-minus-start difference as a Size, so width and height may be negative. Example:
    ''' (10, 20) to (50, 5) gives (40, −15).
    ''' </summary>
    Private Function GetLineSize(ByVal startPoint As Point, ByVal endPoint As Point) As Size
        Dim xDifferences As Integer = endPoint.X - startPoint.X
        Dim yDifferences As Integer = endPoint.Y - startPoint.Y

        Return New Size(xDifferences, yDifferences)
    End Function

    ''' <summary>
    ''' The form's own wheel event does nothing; zooming runs through ViewForm_MouseWheel on the
    ''' overlay.
    ''' </summary>
    Private Sub SelectPointActionForm_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel


    End Sub

    Private Sub SelectPointActionForm_QueryAccessibilityHelp(sender As Object, e As QueryAccessibilityHelpEventArgs) Handles Me.QueryAccessibilityHelp

    End Sub
End Class
