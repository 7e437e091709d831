''' <summary>
''' Keeps a transparent overlay above its owner form_GoogleMap, where the user places squares,
''' circles, two-point lines and polylines, stored as latitude and longitude in the shared
''' Pblc.GoogleMapPictureInfo lists. A click on the full-size picture box reads the cursor position
''' from the owner's two status labels. ClickMapPicture then files that position into the list
''' chosen by the owner's MapDrawMarkType, raises MarkDrawCount, and triggers a repaint. A repaint
''' clears the shared LineImage bitmap, draws every stored shape through ConvertLatLngToPoint using
''' the corner coordinates in the owner's text boxes, and makes the background color transparent.
''' The owner must be a form_GoogleMap before any click or redraw.
''' </summary>
Public Class GoogleMapDrawForm

    ''' <summary>
    ''' clickcounter1 counts every Click on the picture box, and clickcounter2 counts only those
    ''' that got past the MapDrawMarkType check and through ClickMapPicture, so their difference is
    ''' the number of dropped or interrupted clicks; clickcounter3 is not changed by this class.
    ''' </summary>
    Public clickcounter1, clickcounter2, clickcounter3 As Integer 'clikにてイベントが3回なのは2回はダブルクリック時に2度発生のため

    ''' <summary>
    ''' Pen width shared by every square, circle, line and end mark drawn on the overlay.
    ''' </summary>
    Private Const NUMBER_LINE_WIDTH As Single = 2.0F
    ''' <summary>
    ''' Used as the full width and height of each mark's box, offset by NUMBER_MARK_SIZE \ 2 = 3 on
    ''' each side: a mark at pixel (100, 50) is drawn in the 6 × 6 box whose corner is (97, 47).
    ''' </summary>
    Private Const NUMBER_MARK_SIZE As Integer = 6 '半径とする ※NUMBER_MARK_SIZE/2

    Private _formBitmap As Bitmap

    Public Sub New()
        InitializeComponent()
        ' The picture box fills the client area from the origin, so every click lands on it and
        ' its ClientSize, which sizes the bitmap and the coordinate mapping, equals the form's.
        TransparentPictureBox_Shape.Location = New Point(0, 0)
        TransparentPictureBox_Shape.Size = Me.ClientSize
    End Sub

    Private Sub DrawForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any pixel in the form's back color becomes see-through, so only the shapes painted on
        ' the overlay cover the owner's map beneath.
        Me.TransparencyKey = Me.BackColor
        Me.Opacity = 1
    End Sub

    Private Sub DrawForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Try
            ' True allocates LineImage at the picture box size before the first paint; Activate
            ' then brings this overlay to the front.
            DrawScrollPicture(True)
            Me.Activate()
        Catch ex As Exception
            ' Errors are handed to myFnc.WriteLog and not rethrown, so a failing first draw leaves
            ' the form open without its shapes.
            myFnc.WriteLog(ex)
        End Try
    End Sub

    Private Sub DrawForm_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' The picture box must follow the client size first, because DrawScrollPicture sizes the
        ' new bitmap from it.
        Me.TransparentPictureBox_Shape.Size = Me.ClientSize

        ' Without an owner the redraw is skipped, since it reads the owner's labels and corner
        ' fields; Shown performs a full draw later.
        If Not IsNothing(Me.Owner) Then
            DrawScrollPicture(True)
        End If
    End Sub


    Private Sub TransparentPictureBox_Shape_Click(sender As Object, e As EventArgs) Handles TransparentPictureBox_Shape.Click

        clickcounter1 += 1

        ' Owner is converted implicitly, so this overlay must be owned by a form_GoogleMap.
        Dim formMain As form_GoogleMap = Me.Owner
        ' Mode 0 means no drawing mode is selected, so the click is dropped and clickcounter2 does
        ' not move.
        If formMain.MapDrawMarkType = 0 Then Exit Sub

        Dim mouseLat As Single = 0
        Dim mouseLng As Single = 0
        ' The last space-separated token of each status label is parsed: text ending in "35.5"
        ' gives 35.5, and unparsable text leaves 0. Single keeps about seven significant digits,
        ' so finer precision shown in the label is rounded.
        Single.TryParse(formMain.ToolStripStatusLabel1.Text.Split(" "c).Last, mouseLat)
        Single.TryParse(formMain.ToolStripStatusLabel2.Text.Split(" "c).Last, mouseLng)

        ClickMapPicture(mouseLat, mouseLng)

        clickcounter2 += 1
    End Sub
    '
    Private Sub TransparentPictureBox_Shape_DoubleClick(sender As Object, e As EventArgs) Handles TransparentPictureBox_Shape.DoubleClick

        Dim formMain As form_GoogleMap = Me.Owner
        ' Only the polyline modes 5 and 6 finish a shape on double-click; the other modes work
        ' with single clicks alone.
        If formMain.MapDrawMarkType < 5 Then Exit Sub

        Dim mouseLat As Single = 0
        Dim mouseLng As Single = 0
        Single.TryParse(formMain.ToolStripStatusLabel1.Text.Split(" "c).Last, mouseLat)
        Single.TryParse(formMain.ToolStripStatusLabel2.Text.Split(" "c).Last, mouseLng)

        DoubleClickMapPicture(mouseLat, mouseLng)
    End Sub

    ''' <summary>
    ''' Records one placed location: the target list follows MapDrawMarkType (1 squares, 2 circles,
    ''' 3 and 4 two-point lines with and without marks, 5 and 6 polylines with and without marks),
    ''' then the overlay is redrawn. Unlisted values store nothing but still redraw.
    ''' </summary>
    Public Sub ClickMapPicture(ByVal mouseLat As Double, ByVal mouseLng As Double)

        Dim formMain As form_GoogleMap = Me.Owner
        ' The lists live in the shared Pblc instance, so shapes outlast this form and a later
        ' overlay draws them again.
        Dim googleMapInfo As GoogleMapPictureInfoClass = Pblc.GoogleMapPictureInfo

        Dim LatLng As New LatiudeLongitudeInfoClass
        LatLng.Latitude = mouseLat
        LatLng.Longitude = mouseLng
        Select Case formMain.MapDrawMarkType
            Case 1
                Call SetPointDrawInfo(LatLng, googleMapInfo.SquareDrawInfoList)
            Case 2
                Call SetPointDrawInfo(LatLng, googleMapInfo.CircleDrawInfoList)
            Case 3
                Call SetSingleLineDrawInfo(LatLng, googleMapInfo.SolidLineWithMarkDrawInfoList)
            Case 4
                Call SetSingleLineDrawInfo(LatLng, googleMapInfo.SolidLineDrawInfoList)
            Case 5
                Call SetMultiLineDrawInfo(LatLng, googleMapInfo.ManualWithMarkDrawInfoList)
            Case 6
                Call SetMultiLineDrawInfo(LatLng, googleMapInfo.ManualDrawInfoList)
        End Select
        '
        If 2 < formMain.MapDrawMarkType Then
            ' Only modes above 2 count clicks, and the count rises after the Set method has read
            ' it. For a two-point line, count 0 starts a line and count 1 ends it, so clicks
            ' alternate start, end, start. For a polyline, any non-zero count appends to the
            ' current one until DoubleClickMapPicture resets the count to 0.
            formMain.MarkDrawCount += 1
        End If

        Call RedrawForm()
    End Sub
    '
    Private Sub SetPointDrawInfo(ByVal mouseLocation As LatiudeLongitudeInfoClass, ByRef drawInfoList As List(Of PointDrawInfoClass))

        ' Squares and circles need only one location plus a color read from the owner's radio
        ' buttons at click time.
        Dim newDrawInfo As New PointDrawInfoClass
        newDrawInfo.Location = mouseLocation
        newDrawInfo.Color = GetDrawColor()

        ' Every click adds a shape; repeated clicks at the same spot are all kept.
        drawInfoList.Add(newDrawInfo)
    End Sub
    '
    Private Sub SetSingleLineDrawInfo(ByVal mouseLocation As LatiudeLongitudeInfoClass, ByRef drawInfoList As List(Of SingleLineDrawInfoClass))

        Dim formMain As form_GoogleMap = Me.Owner

        Dim drawLineInfo As SingleLineDrawInfoClass = Nothing
        If formMain.MarkDrawCount Mod 2 = 0 Then  'Modが0の時は新規作成
            drawLineInfo = New SingleLineDrawInfoClass
            ' A new line gets only its start. Until the next click sets EndLocation,
            ' DrawSolidLineShape draws it to the cursor whenever that end has a zero latitude or
            ' longitude.
            drawLineInfo.StartLocation = mouseLocation
            drawLineInfo.Color = GetDrawColor()
            drawInfoList.Add(drawLineInfo)

        Else
            ' An odd count means the newest line still waits for its end, so this click completes
            ' it; for example, count 1 right after one start click.
            drawLineInfo = drawInfoList.Last
            drawLineInfo.EndLocation = mouseLocation
        End If
    End Sub
    '
    Private Sub SetMultiLineDrawInfo(ByVal mouseLocation As LatiudeLongitudeInfoClass, ByRef drawInfoList As List(Of MultiLineDrawInfoClass))

        Dim formMain As form_GoogleMap = Me.Owner

        Dim drawLineInfo As MultiLineDrawInfoClass = Nothing
        If formMain.MarkDrawCount = 0 Then  'Countが0の時は新規作成
            drawLineInfo = New MultiLineDrawInfoClass()
            drawLineInfo.LocationList.Add(mouseLocation)
            drawLineInfo.Color = GetDrawColor()
            drawInfoList.Add(drawLineInfo)
        Else
            ' Any non-zero count continues the newest polyline in this list, so every click adds a
            ' vertex until the count returns to 0.
            drawLineInfo = drawInfoList.Last
            drawLineInfo.LocationList.Add(mouseLocation)
        End If
    End Sub
    '
    Public Sub DoubleClickMapPicture(ByVal mouseLat As Double, ByVal mouseLng As Double)

        Dim formMain As form_GoogleMap = Me.Owner
        ' The guard is repeated because this method is public; only modes 5 and 6 have a polyline
        ' to finish, and the Select below handles only those two.
        If formMain.MapDrawMarkType < 5 Then Exit Sub
        Dim googleMapInfo As GoogleMapPictureInfoClass = Pblc.GoogleMapPictureInfo

        Dim LatLng As New LatiudeLongitudeInfoClass
        LatLng.Latitude = mouseLat
        LatLng.Longitude = mouseLng

        ' The double-click location becomes the newest polyline's final vertex. Clearing
        ' MarkDrawCount afterwards makes the next click start a new polyline and ends the live
        ' segment to the cursor drawn by DrawMultiLineShape.
        Dim drawInfoList As List(Of MultiLineDrawInfoClass) = Nothing
        Select Case formMain.MapDrawMarkType
            Case 5
                drawInfoList = googleMapInfo.ManualWithMarkDrawInfoList
            Case 6
                drawInfoList = googleMapInfo.ManualDrawInfoList
        End Select
        '
        drawInfoList.Last.LocationList.Add(LatLng)
        '
        formMain.MarkDrawCount = 0 'Ctrlを離したときのみダブルクリックイベントを有効とするためマーク位置クリア
        '
        Call RedrawForm()
    End Sub

    ''' <summary>
    ''' Renders every stored shape into the shared LineImage and shows it. isResize True first
    ''' replaces the bitmap with one sized to the picture box, disposing the old one; False reuses
    ''' the existing bitmap. Without a bitmap or an owner nothing is drawn.
    ''' </summary>
    Private Sub DrawScrollPicture(ByVal isResize As Boolean)

        Dim GoogleMapInfo As GoogleMapPictureInfoClass = Pblc.GoogleMapPictureInfo
        If isResize Then
            If Not IsNothing(GoogleMapInfo.LineImage) Then
                GoogleMapInfo.LineImage.Dispose()
                GoogleMapInfo.LineImage = Nothing
            End If
            GoogleMapInfo.LineImage = New Bitmap(Me.TransparentPictureBox_Shape.ClientSize.Width, Me.TransparentPictureBox_Shape.ClientSize.Height)
            GoogleMapInfo.LineImage.MakeTransparent(SystemColors.Control)
        End If

        If Not IsNothing(GoogleMapInfo.LineImage) AndAlso Not IsNothing(Me.Owner) Then

            ' マウス現在位置の緯度経度を取得
            Dim formMain As form_GoogleMap = Me.Owner
            ' The cursor position, read as in the click handlers, is where lines still waiting for
            ' their end point are drawn to.
            Dim mouseLat As Single = 0
            Dim mouseLng As Single = 0
            Single.TryParse(formMain.ToolStripStatusLabel1.Text.Split(" "c).Last, mouseLat)
            Single.TryParse(formMain.ToolStripStatusLabel2.Text.Split(" "c).Last, mouseLng)
            ' マウス現在位置の緯度経度を座標に変換
            Dim mouseNowLocation As Point = ConvertLatLngToPoint(mouseLat, mouseLng)

            Using lineGraphic As Graphics = Graphics.FromImage(GoogleMapInfo.LineImage)

                ' Clearing to SystemColors.Control erases every earlier shape. The drawing order
                ' (squares, circles, lines, polylines) decides which shape shows on top where they
                ' overlap.
                lineGraphic.Clear(SystemColors.Control)

                Call DrawSquareShape(GoogleMapInfo.SquareDrawInfoList, lineGraphic)
                Call DrawCircleShape(GoogleMapInfo.CircleDrawInfoList, lineGraphic)

                Call DrawSolidLineShape(GoogleMapInfo.SolidLineWithMarkDrawInfoList, mouseNowLocation, True, lineGraphic)
                Call DrawSolidLineShape(GoogleMapInfo.SolidLineDrawInfoList, mouseNowLocation, False, lineGraphic)

                Call DrawMultiLineShape(5, GoogleMapInfo.ManualWithMarkDrawInfoList, mouseNowLocation, True, lineGraphic)
                Call DrawMultiLineShape(6, GoogleMapInfo.ManualDrawInfoList, mouseNowLocation, False, lineGraphic)

            End Using

            ' Needed after drawing because Clear refilled the whole bitmap with the Control color;
            ' only this turns that background transparent again.
            GoogleMapInfo.LineImage.MakeTransparent(SystemColors.Control)
            Me.TransparentPictureBox_Shape.Image = GoogleMapInfo.LineImage
            ' Invalidate forces a repaint even when the same bitmap object is assigned again.
            Me.TransparentPictureBox_Shape.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Draws each stored point as an unfilled square centred on its pixel position, with one pen
    ''' per shape in that shape's color, disposed right after use.
    ''' </summary>
    Private Sub DrawSquareShape(ByVal drawInfoList As List(Of PointDrawInfoClass), ByRef lineGraphic As Graphics)
        Dim startLocation As Point = Nothing
        Dim drawPen As Pen = Nothing
        For i As Integer = 0 To drawInfoList.Count - 1
            startLocation = ConvertLatLngToPoint(drawInfoList(i).Location.Latitude, drawInfoList(i).Location.Longitude)
            drawPen = New Pen(drawInfoList(i).Color, NUMBER_LINE_WIDTH)
            lineGraphic.DrawRectangle(drawPen, startLocation.X - (NUMBER_MARK_SIZE \ 2), startLocation.Y - (NUMBER_MARK_SIZE \ 2), NUMBER_MARK_SIZE, NUMBER_MARK_SIZE)
            drawPen.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Same as DrawSquareShape, but draws the circle inscribed in the same 6 × 6 box.
    ''' </summary>
    Private Sub DrawCircleShape(ByVal drawInfoList As List(Of PointDrawInfoClass), ByRef lineGraphic As Graphics)
        Dim startLocation As Point = Nothing
        Dim drawPen As Pen = Nothing
        For i As Integer = 0 To drawInfoList.Count - 1
            startLocation = ConvertLatLngToPoint(drawInfoList(i).Location.Latitude, drawInfoList(i).Location.Longitude)
            drawPen = New Pen(drawInfoList(i).Color, NUMBER_LINE_WIDTH)
            lineGraphic.DrawEllipse(drawPen, startLocation.X - (NUMBER_MARK_SIZE \ 2), startLocation.Y - (NUMBER_MARK_SIZE \ 2), NUMBER_MARK_SIZE, NUMBER_MARK_SIZE)
            drawPen.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Draws each two-point line; when isUseMark is True, a circle is added at both ends.
    ''' </summary>
    Private Sub DrawSolidLineShape(ByVal drawInfoList As List(Of SingleLineDrawInfoClass), ByVal mousePoint As Point, ByVal isUseMark As Boolean, ByRef lineGraphic As Graphics)

        Dim startLocation As Point = Nothing
        Dim endLocation As Point = Nothing
        Dim drawPen As Pen = Nothing
        '
        For i As Integer = 0 To drawInfoList.Count - 1

            startLocation = ConvertLatLngToPoint(drawInfoList(i).StartLocation.Latitude, drawInfoList(i).StartLocation.Longitude)
            ' An end with a zero latitude or longitude counts as not yet placed, so the line runs
            ' to mousePoint and follows the cursor until the second click.
            If drawInfoList(i).EndLocation.Latitude <> 0 AndAlso drawInfoList(i).EndLocation.Longitude <> 0 Then
                endLocation = ConvertLatLngToPoint(drawInfoList(i).EndLocation.Latitude, drawInfoList(i).EndLocation.Longitude)
            Else
                endLocation = mousePoint
            End If

            drawPen = New Pen(drawInfoList(i).Color, NUMBER_LINE_WIDTH)
            '
            If isUseMark Then
                lineGraphic.DrawEllipse(drawPen, startLocation.X - (NUMBER_MARK_SIZE \ 2), startLocation.Y - (NUMBER_MARK_SIZE \ 2), NUMBER_MARK_SIZE, NUMBER_MARK_SIZE)
                lineGraphic.DrawEllipse(drawPen, endLocation.X - (NUMBER_MARK_SIZE \ 2), endLocation.Y - (NUMBER_MARK_SIZE \ 2), NUMBER_MARK_SIZE, NUMBER_MARK_SIZE)
            End If
            '
            lineGraphic.DrawLine(drawPen, startLocation.X, startLocation.Y, endLocation.X, endLocation.Y)
            drawPen.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Draws each polyline as segments between consecutive vertices. drawStyle names the mode this
    ''' list belongs to, so only the list of the active mode gets the live segment to the cursor.
    ''' </summary>
    Private Sub DrawMultiLineShape(ByVal drawStyle As Integer, ByVal drawInfoList As List(Of MultiLineDrawInfoClass), ByVal mousePoint As Point, ByVal isUseMark As Boolean, ByRef lineGraphic As Graphics)

        Dim formMain As form_GoogleMap = Me.Owner

        Dim startLocation As Point = Nothing
        Dim lastLocation As Point = Nothing
        Dim endLocation As Point = Nothing
        Dim drawPen As Pen = Nothing
        '
        For i As Integer = 0 To drawInfoList.Count - 1

            drawPen = New Pen(drawInfoList(i).Color, NUMBER_LINE_WIDTH)

            ' Vertices are joined in insertion order; a polyline with one vertex draws no segment
            ' in this loop.
            startLocation = ConvertLatLngToPoint(drawInfoList(i).LocationList.First.Latitude, drawInfoList(i).LocationList.First.Longitude)
            lastLocation = startLocation
            For j As Integer = 1 To drawInfoList(i).LocationList.Count - 1
                endLocation = ConvertLatLngToPoint(drawInfoList(i).LocationList(j).Latitude, drawInfoList(i).LocationList(j).Longitude)
                lineGraphic.DrawLine(drawPen, lastLocation.X, lastLocation.Y, endLocation.X, endLocation.Y)
                lastLocation = endLocation
            Next
            '描画中の場合はマウスの位置にかぶせる(マウス位置にあるポイントを含む線なので始点もマウス)
            If formMain.MapDrawMarkType = drawStyle AndAlso i = drawInfoList.Count - 1 AndAlso formMain.MarkDrawCount <> 0 Then
                ' The live segment is drawn only for the last polyline of the list, only while its
                ' mode is active and MarkDrawCount is non-zero. endLocation is replaced by the
                ' cursor, so the end mark then sits under the cursor.
                endLocation = mousePoint
                lineGraphic.DrawLine(drawPen, lastLocation.X, lastLocation.Y, endLocation.X, endLocation.Y)
            End If
            '
            If isUseMark Then
                ' Marks go only on the first vertex and on endLocation (the last vertex or the
                ' cursor); middle vertices get no mark.
                lineGraphic.DrawEllipse(drawPen, startLocation.X - (NUMBER_MARK_SIZE \ 2), startLocation.Y - (NUMBER_MARK_SIZE \ 2), NUMBER_MARK_SIZE, NUMBER_MARK_SIZE)
                lineGraphic.DrawEllipse(drawPen, endLocation.X - (NUMBER_MARK_SIZE \ 2), endLocation.Y - (NUMBER_MARK_SIZE \ 2), NUMBER_MARK_SIZE, NUMBER_MARK_SIZE)
            End If
            '
            drawPen.Dispose()
        Next
    End Sub
    '
    Private Function ConvertLatLngToPoint(ByVal lat As Double, ByVal lng As Double) As Point

        ' (0, 0) is returned if any of the four corner fields fails to parse, so every shape then
        ' collapses onto the top-left pixel.
        Dim retPoint As New Point(0, 0)

        Dim formMain As form_GoogleMap = Me.Owner
        Dim upRightLat As Double = 0
        Dim upRightLng As Double = 0
        Dim dwLeftLat As Double = 0
        Dim dwLeftLng As Double = 0
        ' The owner's text boxes give the map's upper-right and lower-left corners; they are
        ' re-read on every call, so a redraw after they change repositions every shape.
        If Not Double.TryParse(formMain.Text_UPright_Lat.Text, upRightLat) Then
            Return retPoint
        End If
        If Not Double.TryParse(formMain.Text_UPright_Lng.Text, upRightLng) Then
            Return retPoint
        End If
        If Not Double.TryParse(formMain.Text_DWleft_Lat.Text, dwLeftLat) Then
            Return retPoint
        End If
        If Not Double.TryParse(formMain.Text_DWleft_Lng.Text, dwLeftLng) Then
            Return retPoint
        End If

        ' Arguments go as the point, the picture box width and height, then upper latitude, lower
        ' latitude, left longitude and right longitude, taken from the corners read above.
        Return myFnc.ConvertLatLngToPoint(lat, lng, Me.TransparentPictureBox_Shape.ClientSize.Width, Me.TransparentPictureBox_Shape.ClientSize.Height, upRightLat, dwLeftLat, dwLeftLng, upRightLng)

    End Function

    ''' <summary>
    ''' Select Case True takes the first checked radio button in the listed order; with none
    ''' checked, the color stays red.
    ''' </summary>
    Private Function GetDrawColor() As Color
        Dim retColor As Color = Color.Red
        Dim formMain As form_GoogleMap = Me.Owner
        Select Case True
            Case formMain.RadioButton_ColorRed.Checked
                retColor = Color.Red
            Case formMain.RadioButton_ColorBlue.Checked
                retColor = Color.Blue
            Case formMain.RadioButton_ColorYellow.Checked
                retColor = Color.Yellow
            Case formMain.RadioButton_ColorWhite.Checked
                retColor = Color.White
            Case formMain.RadioButton_ColorLime.Checked
                retColor = Color.Lime
        End Select
        Return retColor
    End Function

    ''' <summary>
    ''' Repaints with the existing bitmap, then hands activation back to the owner map form after
    ''' every change.
    ''' </summary>
    Public Sub RedrawForm()
        Call DrawScrollPicture(False)
        If Not IsNothing(Me.Owner) Then Me.Owner.Activate()
    End Sub

End Class
