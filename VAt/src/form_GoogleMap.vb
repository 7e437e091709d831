' Builds an embedded web map for a latitude/longitude box and sizes the window to match the
' owner's track picture box. Load works out the box, its center and a zoom level, then starts
' WebView2 and draws the page. The bounds come from GPS data, the main form's corner boxes, or
' fixed defaults. The page is built as one HTML string: a Google Maps page, or a second page with
' an extra tile map type. Script in the page reports clicks and mouse moves to a host object. A
' transparent overlay form follows the browser's position and size. The mark-drawing mode is kept
' in MapDrawMarkType and MarkDrawCount, while the marks themselves sit in the shared
' GoogleMapPictureInfo lists. OK saves the map, stores the corner coordinates in
' TrackVectorBackImageInfo, clears the marks, asks the main form to redraw and closes the window.
Imports System.Drawing.Drawing2D

Public Class form_GoogleMap

    ''' <summary>
    ''' Set to False when the ManualWithMark draw mode is chosen and to True when no draw button is
    ''' checked. The other draw modes leave it unchanged.
    ''' </summary>
    Public GoogleControl As Boolean
    Private Drawcounter As Integer
    ''' <summary>
    ''' These zoom limits are written into the page as the maxZoom and minZoom options. The maximum
    ''' is also the zoom used for the finest scale band in DisplayZoomLevel.
    ''' </summary>
    Private Const NUMBER_MAX_ZOOM As Integer = 21
    Private Const NUMBER_MIN_ZOOM As Integer = 2
    ''' <summary>
    ''' Stays True while Load sizes the form, so the SizeChanged handler and the map-type handler do
    ''' nothing during that time. The no-network exit closes the form before this flag is reset.
    ''' </summary>
    Public _isInit As Boolean = False
    Public Frag As Boolean = False
    ''' <summary>
    ''' Untyped fields that draw_map fills with the trimmed center text. They are replaced by
    ''' numeric defaults when a text box still shows its own control name.
    ''' </summary>
    Public mylat
    Public mylng
    'map表示のインスタンス
    Private _northMin As Double = 0
    ''' <summary>
    ''' The four bounds are kept in the notation that myFnc.ConvertDegreesIrregularToRegular
    ''' accepts. Load converts them before computing the center, and DisplayZoomLevel passes them
    ''' unchanged to GetDistance.
    ''' </summary>
    Private _northMax As Double = 0.0
    Private _eastMin As Double = 0.0
    Private _eastMax As Double = 0.0
    ''' <summary>
    ''' String copies of the bounds. They are assigned from Doubles by implicit conversion and read
    ''' back with CDbl when the center is computed.
    ''' </summary>
    Private _swlat As String
    Private _swlng As String
    Private _nelat As String
    Private _nelng As String
    ''' <summary>
    ''' Overlay form that is kept over the browser's client area. Shown sets its location and size,
    ''' SizeChanged updates its size and Move updates its location.
    ''' </summary>
    Public _transparentDrawForm As New GoogleMapDrawForm
    ''' <summary>
    ''' A value of 0 means no draw mode is active. draw_map makes the map draggable only in that
    ''' case.
    ''' </summary>
    Public MapDrawMarkType As Integer = 0
    ''' <summary>
    ''' Points in a two-point mark are counted in pairs. An odd value is treated as an unfinished
    ''' pair when the draw mode changes.
    ''' </summary>
    Public MarkDrawCount As Integer = 0
    Public WebBrowser_Map As New classWebView

    Public Sub New()
        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()
        ' The web view is added to Controls at construction, so it already exists when Load sets
        ' its size and calls InitializeWebView2.
        Me.Controls.Add(WebBrowser_Map)
        WebBrowser_Map.Name = "WebBrowser_Map"

        ' InitializeComponent() 呼び出しの後で初期化を追加します。


    End Sub

    Private Sub GoogleMapForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '=======================================
        ' google map 表示
        '=======================================
        _isInit = True

        ' Checks the network before any other step. With no network, Load shows a message and
        ' closes the form.
        If Not System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
            '==============================
            ' ネットワークに接続されていない
            '==============================
            MsgBox(My.Resources.TEXT_MESSAGE_ERROR_NOTCONNECTION_NETWORK)
            Me.Close()
            Exit Sub
        End If


        '-----------------------------------
        ' 表示する地図の緯度・経度の範囲を求める
        '-----------------------------------
        Dim f As _MainForm = Owner
        ' When a file is open, the bounds come from GPS data if track drawing is selected and the
        ' data qualifies. Otherwise they come from the owner's corner text boxes. Owner must be
        ' the main form, because its text boxes and picture box are read here.
        If _mdlClicAction.IsOpenBinaryFile OrElse _mdlClicAction.IsOpenTextFile Then
            ' バイナリファイル または テキストファイル を開いている場合
            If _MainForm.RadioButtonDrawBT.Checked And HasGGAsomething Then
                _mdlClicAction.CalcLatLngGps(_northMin, _eastMin, _northMax, _eastMax)

            Else
                ' Double.TryParse sets the result to 0 on failure, so a blank or invalid box sets
                ' that bound to 0.
                Double.TryParse(f.TextBoxLatSW.Text, _northMin)
                Double.TryParse(f.TextBoxLngSW.Text, _eastMin)
                Double.TryParse(f.TextBoxLatNE.Text, _northMax)
                Double.TryParse(f.TextBoxLngNE.Text, _eastMax)
            End If

            ' A rotated track vector replaces all four bounds with the nrLat/nrLng corner values,
            ' whichever source filled them above.
            If TrackVectorInfo.VectorRotate Then
                _northMin = nrLat_SW
                _eastMin = nrLng_SW
                _northMax = nrLat_NE
                _eastMax = nrLng_NE
            End If
        Else
            ' With no file open, a fixed default box is used.
            _northMin = 34.4067418
            _eastMin = 135.2850576
            _northMax = 34.4070604
            _eastMax = 135.2859138
        End If

        Try
            '--------------------
            ' 全体地図の表示
            '--------------------

            Me._swlat = _northMin
            Me._swlng = _eastMin
            Me._nelat = _northMax
            Me._nelng = _eastMax


            ' The center is the mean of the converted corners. For example, converted latitudes
            ' 34.0 and 34.2 give a center latitude of 34.1.
            Dim center_y As Double = (myFnc.ConvertDegreesIrregularToRegular(CDbl(Me._swlat)) + myFnc.ConvertDegreesIrregularToRegular(CDbl(Me._nelat))) / 2
            Dim center_x As Double = (myFnc.ConvertDegreesIrregularToRegular(CDbl(Me._swlng)) + myFnc.ConvertDegreesIrregularToRegular(CDbl(Me._nelng))) / 2


            ' The center is written to the two toolstrip boxes because draw_map and Draw_25000
            ' read the page center from them. This therefore has to happen before either method
            ' runs.
            ToolStripTextBox1.Text = center_y
            ToolStripTextBox2.Text = center_x

            ' DisplayZoomLevel reads the bounds set above and the picture box width, then writes
            ' the zoom into Text_Kakudairitsu for the draw methods.
            DisplayZoomLevel()

            ' 表示画面大きさを求める。
            Dim scnHeight As Single = Screen.PrimaryScreen.Bounds.Height
            Dim scnWidth As Single = Screen.PrimaryScreen.Bounds.Width
            Dim ptvHeight As Single = f.PictureBox_TrackVector.ClientSize.Height
            Dim ptvWidth As Single = f.PictureBox_TrackVector.ClientSize.Width
            Dim scnRatio As Single

            ' トラック画面の大きさに合わせて表示する。
            If scnWidth < ptvWidth OrElse scnHeight < ptvHeight Then
                ' When the picture box is larger than the screen in either dimension, the smaller
                ' ratio is used so that both dimensions fit. For example, a 1920x1080 screen and a
                ' 2400x1000 box give ratioX 0.8 and ratioY 1.08, so 0.8 is chosen. Exactly one
                ' branch is taken, so scnRatio is always set.
                Dim scnRatioY As Single = scnHeight / ptvHeight
                Dim scnRatioX As Single = scnWidth / ptvWidth
                If scnRatioX <= scnRatioY Then
                    scnRatio = scnRatioX
                ElseIf scnRatioY < scnRatioX Then
                    scnRatio = scnRatioY
                End If

            Else
                ' A picture box that fits on the screen is shown at its own size.
                scnRatio = 1.0F
            End If


            '-----------------------------------------
            ' Formの大きさを必要なだけ大きくする。
            ' 
            ' もし、すでにスクリーンの大きさよりも大きい場合は
            ' Formの大きさを縮小する
            '-----------------------------------------
            '１）Formの大きさ-クライアントサイズ（余白）を求める
            Dim sx As Integer = Me.Width - Me.ClientSize.Width
            Dim sy As Integer = Me.Height - Me.ClientSize.Height

            ' ２）formの大きさを変更する
            Me.Width = ptvWidth * scnRatio + 282     ' 282はパネルとツールバーの幅
            Me.Height = ptvHeight * scnRatio + 61    ' 61はステータスバーの幅
            ' Manual start position is needed for the Location assignment to take effect when the
            ' form first appears.
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = New Point(0, 0)


            ' グーグルマップインスタンスの生成
            Main()

            ' WebBrowser
            Me.WebBrowser_Map.Name = "WebBrowser_Map"
            Me.WebBrowser_Map.Left = 0
            Me.WebBrowser_Map.Top = 0
            Me.WebBrowser_Map.Margin = New Padding(3)
            Me.WebBrowser_Map.Anchor = AnchorStyles.None
            Me.WebBrowser_Map.MinimumSize = New Size(20, 20)
            ' The zoom factor undoes the main form's DPI scale. A scale of 0 falls back to 1.0
            ' rather than dividing by zero.
            If f.DpiScale = 0 Then
                WebBrowser_Map.ZoomFactor = 1.0
            Else
                WebBrowser_Map.ZoomFactor = 1.0 / f.DpiScale
            End If


            ' The browser fills the client area except the status strip below and the three panels
            ' to its right. SizeChanged repeats the same formula.
            Me.WebBrowser_Map.Height = Me.ClientSize.Height - StatusStrip1.Height
            Me.WebBrowser_Map.Width = Me.ClientSize.Width - (Panel_Settings.Width + ToolStrip_DrawType.Width + Panel_ColorSelect.Width)

            Dim br_widthx As Integer = Me.WebBrowser_Map.Width
            Dim br_margin_widthy As Integer = Me.WebBrowser_Map.Height

            ' The size boxes show the browser's current size. Button_SizeHenko reads them back to
            ' resize the form.
            Me.Text_sizeX.Text = br_widthx
            Me.Text_sizeY.Text = br_margin_widthy

            ' Both draw methods navigate only when CoreWebView2 exists. If it is still Nothing
            ' when DisplayWebControl runs, nothing is loaded here and the draw_map call in Shown
            ' loads the page.
            Me.WebBrowser_Map.InitializeWebView2()

            DisplayWebControl()
        Catch ex As Exception
            ' Any failure during sizing or drawing is logged, and Load still reaches the flag
            ' reset below.
            WriteLog(ex)
        End Try
        _isInit = False


    End Sub

    ''' <summary>
    ''' draw_map is an Async Sub, so it returns at its first Await and the navigation finishes
    ''' later. The one-second sleep followed by DoEvents gives the page time to load and lets queued
    ''' messages run, including a Close click. The overlay is then shown at the browser's screen
    ''' origin with the browser's client size.
    ''' </summary>
    Private Sub GoogleMapForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' 地図を描画
        draw_map()


        ' スレッドをSleepする(1000ミリ秒間)
        System.Threading.Thread.Sleep(1000)

        ' Sleep中に発生したWindowsメッセージを処理する
        ' ※Sleep中にClose(終了)ボタンを押せるようにするために必要
        System.Windows.Forms.Application.DoEvents()

        ' This guard shows the overlay only once, and never after it has been disposed.
        If _transparentDrawForm IsNot Nothing AndAlso _transparentDrawForm.Visible = False AndAlso _transparentDrawForm.IsDisposed = False Then
            '透過描画フォーム表示
            _transparentDrawForm.Show()
            ' Owner is set after Show. As an owned form, the overlay stays above this form and is
            ' minimized and closed together with it.
            _transparentDrawForm.Owner = Me
            _transparentDrawForm.Location = WebBrowser_Map.PointToScreen(New Point(0, 0))
            _transparentDrawForm.Size = WebBrowser_Map.ClientSize
            '描画処理
            _transparentDrawForm.RedrawForm()
        End If

        ' Moves the cursor to a fixed point inside the form after the map and overlay are shown.
        ' ResizeEnd does the same.
        System.Windows.Forms.Cursor.Position = Me.PointToScreen(New Point(200, 200))

    End Sub

    ''' <summary>
    ''' Skipped while Load is running. Afterwards it recomputes the browser size with Load's
    ''' formula, updates the size boxes and matches the overlay's size. The overlay's position is
    ''' left to the Move handler.
    ''' </summary>
    Private Sub GoogleMapForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        If _isInit = False Then
            Me.WebBrowser_Map.Height = Me.ClientSize.Height - StatusStrip1.Height
            Me.WebBrowser_Map.Width = Me.ClientSize.Width - (Panel_Settings.Width + ToolStrip_DrawType.Width + Panel_ColorSelect.Width)
            Me.WebBrowser_Map.Location = New Point(0, 0)

            Dim br_widthx As Integer = Me.WebBrowser_Map.Width
            Dim br_margin_widthy As Integer = Me.WebBrowser_Map.Height

            Me.Text_sizeX.Text = br_widthx
            Me.Text_sizeY.Text = br_margin_widthy

            If _transparentDrawForm IsNot Nothing Then
                _transparentDrawForm.Size = WebBrowser_Map.ClientSize
            End If
        End If


    End Sub


    ''' <summary>
    ''' Keeps the overlay on the browser's top-left corner in screen coordinates whenever the form
    ''' moves.
    ''' </summary>
    Private Sub GoogleMapForm_Move(sender As Object, e As EventArgs) Handles Me.Move
        '透過描画フォーム表示位置変更
        If _transparentDrawForm IsNot Nothing Then
            _transparentDrawForm.Location = WebBrowser_Map.PointToScreen(New Point(0, 0))
        End If
    End Sub

    ''' <summary>
    ''' Closes the overlay only if it is visible. A hidden overlay is left open.
    ''' </summary>
    Private Sub GoogleMapForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If Me._transparentDrawForm.Visible = True Then
            '透過描画フォーム閉じる
            Me._transparentDrawForm.Close()
        End If

    End Sub

    ''' <summary>
    ''' A radio switch raises CheckedChanged on both the cleared button and the newly checked one,
    ''' so the page may be rebuilt more than once. The check goes through the shared fGoogleMap
    ''' reference, not Me.
    ''' </summary>
    Private Sub RB_satellite_CheckedChanged(sender As Object, e As EventArgs) Handles RB_satellite.CheckedChanged, RB_map.CheckedChanged,
                                                                                      RB_map.CheckedChanged, RB_hybrid.CheckedChanged, RB_TERRAIN.CheckedChanged, RB_25000.CheckedChanged
        If fGoogleMap IsNot Nothing AndAlso fGoogleMap._isInit = False Then
            If Me.RB_25000.Checked Then
                Draw_25000()

            Else
                draw_map()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps the difference between form size and browser size constant. For example, a form 1200
    ''' wide with a browser 900 wide has a 300 margin, so entering 1000 makes the form 1300 wide. A
    ''' box that fails to parse gives 0, which shrinks the form to the margin. SizeChanged then
    ''' resizes the browser and overlay.
    ''' </summary>
    Private Sub Button_SizeHenko_Click(sender As Object, e As EventArgs) Handles Button_SizeHenko.Click


        '--------------------------------
        ' 画面の大きさを変更する
        '--------------------------------
        Dim br_sizex As Integer = 0
        Dim br_sizey As Integer = 0
        Integer.TryParse(Me.Text_sizeX.Text, br_sizex)
        Integer.TryParse(Me.Text_sizeY.Text, br_sizey)

        '現在の状態（サイズ・余白）を求める
        Dim fmWidth As Integer = Me.Width
        Dim fmHeight As Integer = Me.Height
        Dim brWidth As Integer = WebBrowser_Map.Width
        Dim brHeight As Integer = WebBrowser_Map.Height

        Dim rmwidth As Integer = fmWidth - brWidth
        Dim rmheight As Integer = fmHeight - brHeight

        '新しい大きさで行う
        Me.Width = rmwidth + br_sizex
        Me.Height = rmheight + br_sizey

    End Sub

    Private Sub Button_Ok_Click(sender As Object, e As EventArgs) Handles Button_Ok.Click
        ' With no value in Text_KyoriY, the method only moves the cursor 100 pixels into the form
        ' and returns without saving.
        If Me.Text_KyoriY.Text = "" Then
            Dim xx As Single = Me.Left
            Dim yy As Single = Me.Top
            System.Windows.Forms.Cursor.Position = New Point(xx + 100, yy + 100)
            Exit Sub
        End If
        Dim aspectX As Single
        Dim aspectY As Single

        ' A folder is asked for only when BinFPath is blank. Cancelling the dialog stops the whole
        ' OK action before anything is saved.
        If String.IsNullOrWhiteSpace(BinFPath) Then
            Using dialog = New FolderBrowserDialog()
                If dialog.ShowDialog() = DialogResult.OK Then
                    BinFPath = dialog.SelectedPath
                Else
                    Exit Sub
                End If
            End Using
        End If

        SaveGoogleMap(Me)


        ' SetMapLatLog reads the corner boxes into TrackVectorBackImageInfo before the main form
        ' draws, because DrawTrackVectorGoogleMapPicture runs after it.
        SetMapLatLog()
        ' timeGetTime counts milliseconds, so this loop pumps messages for about 100 ms before
        ' continuing.
        Dim waitStart As Integer = timeGetTime()
        Do While timeGetTime() - waitStart < 100
            System.Windows.Forms.Application.DoEvents()
        Loop

        ' The mark lists are emptied only after SaveGoogleMap has run, and before the main form
        ' redraws.
        ClearMarkDrawInfo()

        Dim f As _MainForm = DirectCast(Owner, _MainForm)

        f.DrawTrackVectorGoogleMapPicture(aspectX, aspectY)

        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes this form and then activates the main form's default instance.
    ''' </summary>
    Private Sub Button_Toziru_Click(sender As Object, e As EventArgs) Handles Button_Toziru.Click

        Me.Close()
        _MainForm.Activate()
    End Sub

    ''' <summary>
    ''' The center-marker script is emitted only when the box is checked, so the whole page has to
    ''' be rebuilt on each toggle.
    ''' </summary>
    Private Sub Check_ChusinMarkerHyozi_CheckedChanged(sender As Object, e As EventArgs) Handles Check_ChusinMarkerHyozi.CheckedChanged

        Me.DisplayWebControl()
    End Sub

    ''' <summary>
    ''' The draw buttons act as an exclusive group: every button except the one clicked is
    ''' unchecked. The clicked button keeps its own Checked state, so if it ends unchecked the
    ''' Select below falls to Case Else and the mode becomes 0.
    ''' </summary>
    Private Sub ToolStripButton_DrawType_Click(sender As Object, e As EventArgs) Handles ToolStripButton_DrawType_Square.Click, ToolStripButton_DrawType_Circle.Click, ToolStripButton_DrawType_ManualLine.Click, ToolStripButton_DrawType_ManualLineWithMark.Click, ToolStripButton_DrawType_SolidLine.Click, ToolStripButton_DrawType_SolidLineWithMark.Click
        Dim clickedButtonName As String = DirectCast(sender, ToolStripButton).Name

        '各ボタンの押されている判定を解除
        If clickedButtonName <> Me.ToolStripButton_DrawType_Square.Name Then Me.ToolStripButton_DrawType_Square.Checked = False
        If clickedButtonName <> Me.ToolStripButton_DrawType_Circle.Name Then Me.ToolStripButton_DrawType_Circle.Checked = False
        If clickedButtonName <> Me.ToolStripButton_DrawType_SolidLineWithMark.Name Then Me.ToolStripButton_DrawType_SolidLineWithMark.Checked = False
        If clickedButtonName <> Me.ToolStripButton_DrawType_SolidLine.Name Then Me.ToolStripButton_DrawType_SolidLine.Checked = False
        If clickedButtonName <> Me.ToolStripButton_DrawType_ManualLineWithMark.Name Then Me.ToolStripButton_DrawType_ManualLineWithMark.Checked = False
        If clickedButtonName <> Me.ToolStripButton_DrawType_ManualLine.Name Then Me.ToolStripButton_DrawType_ManualLine.Checked = False

        '前回マークを描画中だったら、まだマーク点が１つならマーク点を削除
        If Me.MarkDrawCount Mod 2 = 1 Then '2個で1セットの処理なので、1余っていたら
            Select Case Me.MapDrawMarkType
                Case MapDrawStyleType.SolidLineWithMark
                    GoogleMapPictureInfo.SolidLineWithMarkDrawInfoList.RemoveAt(GoogleMapPictureInfo.SolidLineWithMarkDrawInfoList.Count - 1)
                Case MapDrawStyleType.SolidLine
                    GoogleMapPictureInfo.SolidLineDrawInfoList.RemoveAt(GoogleMapPictureInfo.SolidLineDrawInfoList.Count - 1)
                Case MapDrawStyleType.ManualWithMark
                    If GoogleMapPictureInfo.ManualWithMarkDrawInfoList.Last.LocationList.Count <= 1 Then
                        GoogleMapPictureInfo.ManualWithMarkDrawInfoList.RemoveAt(GoogleMapPictureInfo.ManualWithMarkDrawInfoList.Count - 1)
                    End If
                Case MapDrawStyleType.Manual
                    If GoogleMapPictureInfo.ManualDrawInfoList.Last.LocationList.Count <= 1 Then
                        GoogleMapPictureInfo.ManualDrawInfoList.RemoveAt(GoogleMapPictureInfo.ManualDrawInfoList.Count - 1)
                    End If

            End Select
        End If

        'クリックされたボタンに応じて、描画対象を切り替え
        Select Case True
            Case Me.ToolStripButton_DrawType_Square.Checked
                MapDrawMarkType = MapDrawStyleType.Square
            Case Me.ToolStripButton_DrawType_Circle.Checked
                MapDrawMarkType = MapDrawStyleType.Circle
            Case Me.ToolStripButton_DrawType_SolidLineWithMark.Checked
                MapDrawMarkType = MapDrawStyleType.SolidLineWithMark
            Case Me.ToolStripButton_DrawType_SolidLine.Checked
                MapDrawMarkType = MapDrawStyleType.SolidLine
            Case Me.ToolStripButton_DrawType_ManualLineWithMark.Checked
                MapDrawMarkType = MapDrawStyleType.ManualWithMark
                GoogleControl = False
            Case Me.ToolStripButton_DrawType_ManualLine.Checked
                MapDrawMarkType = MapDrawStyleType.Manual
            Case Else
                MapDrawMarkType = 0 : GoogleControl = True
        End Select

        ' Starts a fresh pair count for the new mode. The page is then rebuilt so its draggable
        ' option matches the mode.
        MarkDrawCount = 0

        '地図の表示更新
        draw_map()

    End Sub

    ''' <summary>
    ''' Empties all six mark lists, resets the pair count and redraws the overlay so the removed
    ''' marks disappear.
    ''' </summary>
    Private Sub Button_ClearMark_Click(sender As Object, e As EventArgs) Handles Button_ClearMark.Click
        ClearMarkDrawInfo()
        MarkDrawCount = 0

        _transparentDrawForm.RedrawForm()
    End Sub

    ''' <summary>
    ''' Picks the page builder from the checked map-type radio. If no radio is checked, nothing is
    ''' drawn.
    ''' </summary>
    Private Sub DisplayWebControl()
        '==================================
        ' 選択された地図の種類を表示する。
        '==================================
        Select Case True
            Case RB_satellite.Checked, RB_hybrid.Checked, RB_map.Checked, RB_TERRAIN.Checked
                draw_map()

            Case RB_25000.Checked()
                Draw_25000()
        End Select


    End Sub

    ''' <summary>
    ''' Turns the width of the bounds into a scale value and maps it to a zoom. The south edge is
    ''' measured from eastMin to eastMax at latitude northMin and converted to meters. The scale
    ''' equals meters × 2500 / picture width. For example, 500 m across 1000 pixels gives a divisor
    ''' of 40 and a scale of 1250, which falls in the ≤1560 band and gives zoom 18. The Single
    ''' result is rounded to the Integer scale.
    ''' </summary>
    Private Sub DisplayZoomLevel()
        'trackVectorの表示幅（メートル）
        Dim trackvectorSizeMeter As Single
        'trackvectorの画面表示幅
        Dim trackVectorPrintingWith As Single
        'trackvectorの縮尺率
        Dim trackvectorScale As Integer
        Dim mapZoom As Integer

        '-------------------------------------------------
        ' 現在のzoom値を求めるている
        '-------------------------------------------------
        '1）現在の縮尺を求めている
        '  １）trackvectorのスクリーン上の大きさを求める
        Dim sz As Size = _MainForm.PictureBox_TrackVector.ClientSize
        trackVectorPrintingWith = sz.Width
        '    ２）trackvectorの大きさ（メートル）を求める
        trackvectorSizeMeter = myFnc.GetDistance(_northMin, _eastMin, _northMin, _eastMax, True) * 1852 ' * 1852はknotからメートルへの変換係数
        '  ３）スクリーン上の大きさ → trackvectorとなる時のスケール
        Dim map25000mWith As Single = trackVectorPrintingWith / 25.0F ' 背景地図（25m/cm）の地図を現在表示している画面上で0.5cmの大きさ
        trackvectorScale = (trackvectorSizeMeter * 100.0F) / map25000mWith

        '-------------------------------------------------
        ' スケールからzoom値を求める
        '-------------------------------------------------

        mapZoom = 0
        ' The band limits roughly double at each step. Anything above the last limit gives zoom 5.
        ' The result goes to Text_Kakudairitsu, which the draw methods read.
        Select Case trackvectorScale
            Case Is <= 200
                mapZoom = NUMBER_MAX_ZOOM
            Case Is <= 400
                mapZoom = 20
            Case Is <= 780
                mapZoom = 19
            Case Is <= 1560
                mapZoom = 18
            Case Is <= 3120
                mapZoom = 17
            Case Is <= 6260
                mapZoom = 16
            Case Is <= 12500
                mapZoom = 15
            Case Is <= 25000
                mapZoom = 14
            Case Is <= 50060
                mapZoom = 13
            Case Is <= 100120
                mapZoom = 12
            Case Is <= 200580
                mapZoom = 11
            Case Is <= 401860
                mapZoom = 10
            Case Is <= 806060
                mapZoom = 9
            Case Is <= 1617440
                mapZoom = 8
            Case Is <= 3221440
                mapZoom = 7
            Case Is <= 6621800
                mapZoom = 6
            Case Else
                mapZoom = 5
        End Select


        ' Writes diagnostic output only: file name, bounds, scale and zoom.
        System.Console.WriteLine("File" & Bi_FileName & System.Environment.NewLine &
                                 "WS:" & _eastMin & "," & _northMin & " NE:" & _eastMax & "," & _northMax & System.Environment.NewLine &
                                 "Scale:" & trackvectorScale & ",Zoom:" & mapZoom)


        Me.Text_Kakudairitsu.Text = mapZoom

    End Sub

    ''' <summary>
    ''' Converts the four corner boxes to Doubles implicitly. A non-numeric box throws before the
    ''' New below, so the failure is only logged and the existing TrackVectorBackImageInfo is left
    ''' unchanged.
    ''' </summary>
    Private Sub SetMapLatLog()
        Try
            '--------------------------------------
            ' 緯度経度の設定
            '--------------------------------------
            Dim uprightLat As Double
            Dim uprightLng As Double
            Dim downleftLat As Double
            Dim downleftLng As Double
            '1)グーグルマップの左下、右上の緯度経度の設定
            '(1)地図の上、下、左、右の（座標表記による）緯度経度を求める
            Dim uprightLat_d As Double
            Dim uprightLng_d As Double

            Dim downleftLat_d As Double
            Dim downleftLng_d As Double
            uprightLat_d = Me.Text_UPright_Lat.Text.Trim
            uprightLng_d = Me.Text_UPright_Lng.Text.Trim

            downleftLat_d = Me.Text_DWleft_Lat.Text.Trim
            downleftLng_d = Me.Text_DWleft_Lng.Text.Trim


            ' The Regular-to-Irregular conversion is the reverse of the one Load applies to the
            ' bounds, so the stored corners use the main form's notation.
            uprightLat = myFnc.ConvertDegreesRegularToIrregular(uprightLat_d)
            uprightLng = myFnc.ConvertDegreesRegularToIrregular(uprightLng_d)
            downleftLat = myFnc.ConvertDegreesRegularToIrregular(downleftLat_d)
            downleftLng = myFnc.ConvertDegreesRegularToIrregular(downleftLng_d)

            '-----------------------------------------------------
            ' 緯度経度の値をインスタンスに設定
            '-----------------------------------------------------
            TrackVectorBackImageInfo = New TrackVectorBackImageInfoClass
            '(1)左下の緯度経度
            TrackVectorBackImageInfo.BottomLeftLatLng.Latitude = downleftLat
            ' A new instance replaces the shared TrackVectorBackImageInfo, so the previous corner
            ' values are not kept.
            TrackVectorBackImageInfo.BottomLeftLatLng.Longitude = downleftLng
            '(2)右上の緯度経度
            TrackVectorBackImageInfo.TopRightLatLng.Latitude = uprightLat
            TrackVectorBackImageInfo.TopRightLatLng.Longitude = uprightLng

        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties all six mark lists but leaves MarkDrawCount and the overlay alone. Callers reset the
    ''' count themselves and redraw if needed.
    ''' </summary>
    Private Sub ClearMarkDrawInfo()
        '---------------------------------------------------------
        ' マーク描画情報をすべてクリアする
        '---------------------------------------------------------
        '（１）四角形
        GoogleMapPictureInfo.SquareDrawInfoList.Clear()
        '（２）円形
        GoogleMapPictureInfo.CircleDrawInfoList.Clear()
        '（３）実線(マーク有り)
        GoogleMapPictureInfo.SolidLineWithMarkDrawInfoList.Clear()
        '（４）実線
        GoogleMapPictureInfo.SolidLineDrawInfoList.Clear()
        '（５）手描き(マーク有り)
        GoogleMapPictureInfo.ManualWithMarkDrawInfoList.Clear()
        '（６）手描き
        GoogleMapPictureInfo.ManualDrawInfoList.Clear()

    End Sub


    Private Sub form_GoogleMap_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
    End Sub

    Private Sub form_GoogleMap_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        System.Windows.Forms.Cursor.Position = Me.PointToScreen(New Point(200, 200))

    End Sub

    ''' <summary>
    ''' Rebuilds the whole Google Maps page and loads it with NavigateToString. As an Async Sub it
    ''' returns to the caller at the Await, and callers cannot wait for it. With no network the page
    ''' is left as it is.
    ''' </summary>
    Public Async Sub draw_map()


        Dim html As String = ""
        Dim centerLat As String
        Dim centerLng As String
        Dim zoom As Integer
        Dim b_w As Integer
        Dim b_h As Integer
        Dim divStr As String
        Dim MaxZoom As String
        Dim MinZoom As String
        Dim mapSwitchControl As String

        Dim mapTypeId As String
        ' Myナシのときはドラッグ可能
        Dim Draggable_Flag As Boolean

        ' Blocks the UI thread for 50 ms before the page is built.
        Threading.Thread.Sleep(50)

        html = ""
        centerLat = Me.ToolStripTextBox1.Text
        centerLng = Me.ToolStripTextBox2.Text
        MaxZoom = ""
        MinZoom = ""
        mapTypeId = "mapTypeId: google.maps.MapTypeId.ROADMAP,"
        Draggable_Flag = True

        Try
            If Not System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
                'An error occurred opening the web page.

            Else
                If Me.RB_map.Checked Then
                    mapTypeId = "mapTypeId: google.maps.MapTypeId.ROADMAP,"
                ElseIf Me.RB_satellite.Checked Then
                    mapTypeId = "mapTypeId: google.maps.MapTypeId.SATELLITE,"
                ElseIf Me.RB_hybrid.Checked Then
                    mapTypeId = "mapTypeId: google.maps.MapTypeId.HYBRID,"
                ElseIf Me.RB_TERRAIN.Checked Then
                    mapTypeId = "mapTypeId: google.maps.MapTypeId.TERRAIN,"
                Else
                    mapTypeId = "mapTypeId: google.maps.MapTypeId.ROADMAP,"
                End If
                'マルチマーク描画の場合はドラッグを不可
                Draggable_Flag = (MapDrawMarkType = 0) 'なし（ドラッグ可能） 

                b_w = Me.WebBrowser_Map.Width ' 画面幅
                b_h = Me.WebBrowser_Map.Height ' 画面高さ

                Dim zm As Integer
                ' A zoom box that is unparsable or holds 0 falls back to 15.
                If Integer.TryParse(Me.Text_Kakudairitsu.Text, zm) = False Then
                    zm = 15
                End If
                If zm = 0 Then
                    zm = 15
                End If

                zoom = zm

                '地図ロード時のセンターを地図中央に設定

                mylat = centerLat.ToString.Trim()
                mylng = centerLng.ToString.Trim()

                ' The boxes still show their control names when no center has been written to
                ' them, so a numeric default center is used instead.
                If mylat = "ToolStripTextBox1" Then
                    mylat = 35.125
                End If
                If mylng = "ToolStripTextBox2" Then
                    mylng = 135.25
                End If

                Dim zoomStr As String
                Dim minZoomStr As String
                Dim maxZoomStr As String

                ' Zoom and center are concatenated straight into the script, so their text must be
                ' valid JavaScript number literals with a period as the decimal point.
                zoomStr = "zoom :" & zoom & ","
                maxZoomStr = "maxZoom :" & NUMBER_MAX_ZOOM.ToString & ","
                minZoomStr = "minZoom :" & NUMBER_MIN_ZOOM.ToString & ","

                ' The map div fills the page. Together with the zero-margin and hidden-scrollbar
                ' styles, this lets the map cover the whole browser area.
                divStr = "<div id=" & Chr(34) & "map_canvas" & Chr(34) & " style=" & Chr(34) & "width:100%; height:100%;" & Chr(34) & "></div>"

                html = ""
                html = html & "<html>" & vbCrLf
                html = html & "<head>" & vbCrLf
                html = html & "<meta name=" & Chr(34) & "viewport" & Chr(34) & " content=" & Chr(34) & "initial-scale=1.0, user-scalable=no" & Chr(34) & " />" & vbCrLf
                html = html & "<style>" & vbCrLf
                html = html & "   /* 全体の設定（余白の除外） */" & vbCrLf
                html = html & "   * {" & vbCrLf
                html = html & "         margin: 0px;" & vbCrLf
                html = html & "         padding: 0px;" & vbCrLf
                html = html & "     }" & vbCrLf
                html = html & "   * {" & vbCrLf
                html = html & "    scrollbar-width: none; /*Firefox対応のスクロールバー非表示コード*/  " & vbCrLf
                html = html & "    -ms-overflow-style: none;/*Internet Explore対応のスクロールバー非表示コード*/   " & vbCrLf
                html = html & "     }" & vbCrLf
                html = html & "   * ::-webkit-scrollbar {  " & vbCrLf
                html = html & "    display: none; /*Google Chrome、Safari、Microsoft Edge対応のスクロールバー非表示コード*/" & vbCrLf
                html = html & "     }" & vbCrLf
                html = html & "</style>" & vbCrLf
                html = html & "<script type=" & Chr(34) & "text/javascript" & Chr(34) & " src=" & Chr(34) & "http://maps.google.com/maps/api/js?v=3.45&sensor=false&key=YOUR_GOOGLE_MAPS_API_KEY" & Chr(34) & "></script>" & vbCrLf
                html = html & "<script type=" & Chr(34) & "text/javascript" & Chr(34) & ">" & vbCrLf
                html = html & "   var map;" & vbCrLf
                html = html & "   var centerMarker;" & vbCrLf
                html = html & "   function init() {" & vbCrLf
                html = html & "       var latlng = new google.maps.LatLng(" & mylat & "," & mylng & ");" & vbCrLf
                html = html & "       var myOptions = {" & vbCrLf
                html = html & "                       center: latlng," & vbCrLf
                html = html & "                   " & zoomStr & vbCrLf
                html = html & "                   " & maxZoomStr & vbCrLf
                html = html & "                   " & minZoomStr & vbCrLf
                html = html & "                       disableDefaultUI: true," & vbCrLf
                html = html & "                   " & mapTypeId & vbCrLf
                html = html & "                       overviewMapControl:false," & vbCrLf
                html = html & "                       keyboardShortcuts: true," & vbCrLf
                html = html & "                       tilt: 0," & vbCrLf
                html = html & "                       draggable: " & Draggable_Flag.ToString.ToLower & "," & vbCrLf
                html = html & "                       overviewMapControlOptions:{" & vbCrLf
                html = html & "                       opened: true" & vbCrLf
                html = html & "                       }" & vbCrLf
                html = html & "                   };" & vbCrLf
                html = html & "       map = new google.maps.Map(document.getElementById('map_canvas'), myOptions);" & vbCrLf
                html = html & "       centerMarker = new google.maps.Marker({position: latlng, title: ''});" & vbCrLf
                ' The center marker is always created, but it is attached to the map and kept on
                ' the center only when the checkbox is checked.
                If Me.Check_ChusinMarkerHyozi.Checked = False Then

                Else
                    html = html & "   centerMarker.setMap(map);" & vbCrLf
                    html = html & "   google.maps.event.addListener(map, 'center_changed', function (event) {" & vbCrLf
                    html = html & "           drawCenterMark(map);" & vbCrLf
                    html = html & "   });" & vbCrLf
                End If

                ' Left click, right click and mouse move are each forwarded by one of the page
                ' functions below.
                html = html & "       google.maps.event.addListener(map, 'click', function(event) {" & vbCrLf
                html = html & "           mouseLeftClick(event.latLng);" & vbCrLf
                html = html & "       });" & vbCrLf
                html = html & "       google.maps.event.addListener(map, 'rightclick', function(event) {" & vbCrLf
                html = html & "           mouseRightClick(event.latLng);" & vbCrLf
                html = html & "       });" & vbCrLf
                html = html & "       google.maps.event.addListener(map, 'mousemove', function (event) {" & vbCrLf
                html = html & "           mousemove(event.latLng);" & vbCrLf
                html = html & "       });" & vbCrLf
                html = html & "   }" & vbCrLf
                html = html & "   function drawCenterMark(map) {" & vbCrLf
                html = html & "         var mapCenter = map.getCenter();" & vbCrLf
                html = html & "         centerMarker.setPosition(mapCenter);" & vbCrLf
                html = html & "   }" & vbCrLf
                html = html & "   function mouseLeftClick(location) {" & vbCrLf
                html = html & "         var bounds = map.getBounds();" & vbCrLf
                html = html & "         var sw = bounds.getSouthWest();" & vbCrLf
                html = html & "         var ne = bounds.getNorthEast();" & vbCrLf
                html = html & "         var cen = map.getCenter();" & vbCrLf
                html = html & "         var isRight = false;" & vbCrLf
                ' Passes center, southwest corner, northeast corner, clicked point and a
                ' right-click flag, in that order, to the host object, which must be registered on
                ' the WebView2 under the name external. mouseRightClick differs only in passing
                ' true.
                html = html & "         chrome.webview.hostObjects.external.MouseClick(cen.lat(), cen.lng(), sw.lat(), sw.lng(),ne.lat(), ne.lng(), location.lat(), location.lng(), isRight);" & vbCrLf
                html = html & "   }" & vbCrLf
                html = html & "   function mouseRightClick(location) {" & vbCrLf
                html = html & "         var bounds = map.getBounds();" & vbCrLf
                html = html & "         var sw = bounds.getSouthWest();" & vbCrLf
                html = html & "         var ne = bounds.getNorthEast();" & vbCrLf
                html = html & "         var cen = map.getCenter();" & vbCrLf
                html = html & "         var isRight = true;" & vbCrLf
                html = html & "         chrome.webview.hostObjects.external.MouseClick(cen.lat(), cen.lng(), sw.lat(), sw.lng(),ne.lat(), ne.lng(), location.lat(), location.lng(), isRight);" & vbCrLf
                html = html & "   }" & vbCrLf
                html = html & "   function mousemove(location) {" & vbCrLf
                html = html & "         var bounds = map.getBounds();" & vbCrLf
                html = html & "         var sw = bounds.getSouthWest();" & vbCrLf
                html = html & "         var ne = bounds.getNorthEast();" & vbCrLf
                html = html & "         var cen = map.getCenter();" & vbCrLf
                html = html & "         var z = map.getZoom();" & vbCrLf
                ' Mouse moves pass the zoom first, then the pointer position, center, southwest
                ' corner and northeast corner. This order differs from MouseClick.
                html = html & "         chrome.webview.hostObjects.external.MouseMove(z, location.lat(), location.lng(), cen.lat(), cen.lng(), sw.lat(), sw.lng(),ne.lat(), ne.lng());" & vbCrLf
                html = html & "   }" & vbCrLf

                html = html & "</script>" & vbCrLf
                html = html & "</head>" & vbCrLf
                ' init runs from the body's onload, after the map div exists, because it looks up
                ' map_canvas by id.
                html = html & "<body onload=" & Chr(34) & "init()" & Chr(34) & ">" & vbCrLf

                html = html & divStr & vbCrLf

                html = html & "</body>" & vbCrLf
                html = html & "</html>"

                ' When CoreWebView2 is still Nothing, nothing is loaded and no error is raised.
                If WebBrowser_Map.CoreWebView2 IsNot Nothing Then
                    WebBrowser_Map.CoreWebView2.NavigateToString(html)
                    Await WebBrowser_Map.WaitNavigating()
                    WebBrowser_Map.Focus()
                End If

            End If

        Catch ex As Exception
            WriteLog(ex)
        End Try

    End Sub

#Region "国土地理院地図"

    ''' <summary>
    ''' Builds a page whose map type draws 256-pixel PNG tiles fetched by zoom/x/y from a tile
    ''' service, with a maximum zoom of 17. It also lists the standard map types and selects the
    ''' tile type in init. The local mylat and mylng hide the form fields of the same names, so
    ''' those fields are left unchanged. Unlike draw_map, it has no network check, no zoom fallback
    ''' and no handling for default box text.
    ''' </summary>
    Public Async Sub Draw_25000()

        '国土地理院地図ロード

        Dim mylat As String
        Dim mylng As String

        Dim divStr As String
        Dim b_w As Integer
        Dim b_h As Integer
        Dim html As String = ""
        Dim zoom As Integer
        Dim zoomStr As String

        html = ""
        mylat = Me.ToolStripTextBox1.Text
        mylng = Me.ToolStripTextBox2.Text

        b_w = Me.WebBrowser_Map.Width ' 画面幅
        b_h = Me.WebBrowser_Map.Height ' 画面高さ

        divStr = "<div id=" & Chr(34) & "map_canvas" & Chr(34) & " style=" & Chr(34) & "top:-14px; left:-9px; width:" & b_w & "px; height:" & b_h & "px; margin:0%; padding:0%;" & Chr(34) & "></div>"


        ' The div actually used has the id map, which init looks up. It is sized to the browser's
        ' pixel width and height.
        divStr = "<div id=" & Chr(34) & "map" & Chr(34) & " style=" & Chr(34) & "top:-14px; left:-9px; width:" & b_w & "px; height:" & b_h & "px; margin:0%; padding:0%;border: solid 1px #999;" & Chr(34) & "></div>"

        ' CInt throws if the zoom box is not numeric. A fractional value is rounded.
        zoom = CInt(Me.Text_Kakudairitsu.Text)
        zoomStr = "zoom :" & zoom & ","

        html = html & "<html>" & vbCrLf
        html = html & "<head>" & vbCrLf
        html = html & "<script src=" & Chr(34) & "http://maps.google.com/maps/api/js?v=3.9&sensor=false" & Chr(34) & " type=" & Chr(34) & "text/javascript" & Chr(34) & "></script>" & vbCrLf
        html = html & "<script>" & vbCrLf
        html = html & "   function Kiban25000MapType() {" & vbCrLf
        html = html & "   }" & vbCrLf
        html = html & "   Kiban25000MapType.prototype.tileSize = new google.maps.Size(256,256);" & vbCrLf
        html = html & "   Kiban25000MapType.prototype.maxZoom = 17;" & vbCrLf
        html = html & "   Kiban25000MapType.prototype.name = " & Chr(34) & "基盤地図" & Chr(34) & ";" & vbCrLf
        html = html & "   Kiban25000MapType.prototype.alt = " & Chr(34) & "基盤地図情報 (縮尺レベル25000)" & Chr(34) & ";" & vbCrLf
        html = html & "   Kiban25000MapType.prototype.getTile = function(tile, zoom, ownerDocument) {" & vbCrLf
        html = html & "       var img = ownerDocument.createElement(" & Chr(34) & "img" & Chr(34) & ");" & vbCrLf
        html = html & "       img.style.width = this.tileSize.width + " & Chr(34) & "px" & Chr(34) & ";" & vbCrLf
        html = html & "       img.style.height = this.tileSize.height + " & Chr(34) & "px" & Chr(34) & ";" & vbCrLf
        html = html & "       img.src = " & Chr(34) & "http://www.finds.jp/ws/tmc/1.0.0/KBN25000ANF-900913-L/" & Chr(34) & "+zoom+" & Chr(34) & "/" & Chr(34) & "+tile.x+" & Chr(34) & "/" & Chr(34) & "+tile.y+" & Chr(34) & ".png" & Chr(34) & ";" & vbCrLf
        html = html & "       return img;" & vbCrLf
        html = html & "   };" & vbCrLf
        html = html & "   var kiban25000MapType = new Kiban25000MapType();" & vbCrLf


        html = html & "   var map;" & vbCrLf
        html = html & "   function init() {" & vbCrLf
        html = html & "       var map = new google.maps.Map(" & vbCrLf
        html = html & "           document.getElementById(" & Chr(34) & "map" & Chr(34) & "), {" & vbCrLf
        html = html & "       " & zoomStr & vbCrLf
        html = html & "           streetViewControl: false," & vbCrLf
        html = html & "           overviewMapControl:false," & vbCrLf
        html = html & "           scaleControl: true," & vbCrLf
        html = html & "           center: new google.maps.LatLng(" & mylat.ToString.Trim & "," & mylng.ToString.Trim & ")," & vbCrLf
        html = html & "                       disableDefaultUI: true," & vbCrLf
        html = html & "           mapTypeControlOptions: {" & vbCrLf
        html = html & "               mapTypeIds: [" & Chr(34) & "kiban25000" & Chr(34) & ", google.maps.MapTypeId.ROADMAP, google.maps.MapTypeId.TERRAIN, google.maps.MapTypeId.SATELLITE, google.maps.MapTypeId.HYBRID]," & vbCrLf
        html = html & "               style: google.maps.MapTypeControlStyle.DROPDOWN_MENU" & vbCrLf
        html = html & "               }" & vbCrLf
        html = html & "           }" & vbCrLf
        html = html & "       );" & vbCrLf
        html = html & "       map.mapTypes.set(" & Chr(34) & "kiban25000" & Chr(34) & ", kiban25000MapType);" & vbCrLf
        html = html & "       map.setMapTypeId(" & Chr(34) & "kiban25000" & Chr(34) & ");" & vbCrLf
        html = html & "   }" & vbCrLf
        html = html & "</script>" & vbCrLf

        html = html & "<style type=" & Chr(34) & "text/css" & Chr(34) & ">" & vbCrLf
        html = html & "   #map {" & vbCrLf
        html = html & "       width: 100%;" & vbCrLf
        html = html & "       height: 100%;" & vbCrLf
        html = html & "       border: solid 1px #999;" & vbCrLf
        html = html & "   }" & vbCrLf
        html = html & "   #map #copyright {" & vbCrLf
        html = html & "       padding: 2px;" & vbCrLf
        html = html & "       background: #fff;" & vbCrLf
        html = html & "   }" & vbCrLf
        html = html & "</style>" & vbCrLf
        html = html & "</head>" & vbCrLf
        html = html & "<body onload=" & Chr(34) & "init()" & Chr(34) & ">" & vbCrLf
        ' The attribution paragraph with a link to the tile provider is placed after the map div
        ' in the body.
        html = html & divStr & vbCrLf
        html = html & "<p>このアプリケーションは承認番号 平20業使、第449号「基盤地図情報25000 WMS配信サービス」にアクセスします" & vbCrLf
        html = html & "(<a href=" & Chr(34) & "http://www.finds.jp/wsdocs/kibanwms/index.html" & Chr(34) & ">配信元</a>)</p>" & vbCrLf

        html = html & "</body>" & vbCrLf
        html = html & "</html>" & vbCrLf
        ' Loads the page the same way as draw_map, then gives the browser focus once navigation
        ' has finished.
        If WebBrowser_Map.CoreWebView2 IsNot Nothing Then
            WebBrowser_Map.CoreWebView2.NavigateToString(html)
            Await WebBrowser_Map.WaitNavigating()
            WebBrowser_Map.Focus()
        End If


    End Sub
#End Region


End Class
