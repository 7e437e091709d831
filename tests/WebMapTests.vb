Imports System.Windows.Forms

''' <summary>
''' The web background map of the track map on a file with GGA positions, and a saved
''' map picture loaded again as the background. The browser stand-in draws nothing and runs no
''' page script, so the test calls the host object as the page's script does.
''' </summary>
<Collection("MainForm")>
Public Class WebMapTests
    Inherits MainWindowTestBase

    ''' <summary>A message box (e.g. "no network") is closed and its text kept; the test then fails.</summary>
    Private ReadOnly _messages As New List(Of String)
    Private ReadOnly _closer As New Timer With {.Interval = 200}

    Public Sub New()
        MyBase.New("VAtWebMap_", collectHandlerErrors:=True)
        _form.ResetFileInfo()

        ' The message boxes after the start are closed as they come, their text kept.
        AddHandler _closer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.Modal Then
                        _messages.Add(String.Join(" ", AllControls(f).Select(Function(c) c.Text)))
                        f.Close()
                    End If
                Next
            End Sub
        _closer.Start()
    End Sub

    Public Overrides Sub Dispose()
        _closer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f IsNot _form Then f.Dispose()
        Next
        MyBase.Dispose()
    End Sub

    Private Shared Function ItemText(parent As Control, name As String) As String
        Return AllControls(parent).OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.Find(name, True)).First().Text
    End Function

    Private Sub Pump(ms As Integer)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Writes a survey with GGA positions into a data folder and opens it with Read.</summary>
    Private Function OpenSurvey() As String
        Dim folder = Path.Combine(_dir, "data")
        Directory.CreateDirectory(folder)
        Dim pd0 As New Pd0TestFile With {.Count = 12, .WithGga = True}
        pd0.Write(Path.Combine(folder, "survey.PD0"))
        _form.OpenDataFolder(folder)
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        Dim row = Enumerable.Range(0, grid.RowCount).First(Function(r) CStr(grid(1, r).Value) = "survey.PD0")
        grid.CurrentCell = grid(0, row)
        grid.Rows(row).Selected = True
        Dim read = Find(Of Button)("Read")
        _form.ActiveControl = read
        read.PerformClick()
        Application.DoEvents()
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
        Return folder
    End Function

    <Fact>
    Public Sub MapWindowSavesTheMapWithItsCornersAndShowsItBehindTheTrack()
        Dim folder = OpenSurvey()
        Dim button = AllControls(_form).OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.Find("ToolStripButton_SelectGoogleMap", True)).First()
        button.PerformClick()
        Pump(1500)
        If _handlerErrors.Count > 0 Then Throw New AggregateException(_handlerErrors)
        Assert.Empty(_messages)

        Dim window = Application.OpenForms.OfType(Of VAt.form_GoogleMap)().Single(Function(f) f.Visible)
        Assert.Same(_form, window.Owner)
        ' Centred on the track (the generator starts at 35 N, 139 E); the page was loaded.
        Assert.InRange(CDbl(ItemText(window, "ToolStripTextBox1")), 34.9, 35.1)
        Assert.InRange(CDbl(ItemText(window, "ToolStripTextBox2")), 138.9, 139.1)
        Assert.Equal(VAt.classWebView.NAVIGATE_STATUS.Complate, window.WebBrowser_Map.NowStatus)

        ' The page's script reports the pointer and the map's corners to the host object.
        Dim page As New VAt.classWebView.ExternalGMapObj(window)
        page.MouseMove(17, 35.0005, 139.0005, 35.0005, 139.0005, 34.999, 138.999, 35.002, 139.002)
        Assert.NotEqual("", Child(Of TextBox)(window, "Text_KyoriY").Text)

        ' One point of a line on the overlay, Clear marks, then another tool: no half line is left
        ' to remove.
        Dim tool = Function(name As String) AllControls(window).OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.Find(name, True)).First()
        tool("ToolStripButton_DrawType_SolidLine").PerformClick()
        Dim overlay = Child(Of PictureBox)(window._transparentDrawForm, "TransparentPictureBox_Shape")
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(overlay, {EventArgs.Empty})
        Assert.Single(VAt.Pblc.GoogleMapPictureInfo.SolidLineDrawInfoList)
        Child(Of Button)(window, "Button_ClearMark").PerformClick()
        tool("ToolStripButton_DrawType_Square").PerformClick()
        Pump(300)
        If _handlerErrors.Count > 0 Then Throw New AggregateException(_handlerErrors)
        Assert.Equal(CInt(VAt.Pblc.MapDrawStyleType.Square), window.MapDrawMarkType)

        Child(Of Button)(window, "Button_Ok").PerformClick()
        Pump(300)
        If _handlerErrors.Count > 0 Then Throw New AggregateException(_handlerErrors)

        Dim saved = Directory.GetFiles(folder, "Googlemap_N_,*").Single()
        Dim parts = Path.GetFileName(saved).Split(","c)
        Dim sw = VAt.myFnc.ConvertDegreesRegularToIrregular(34.999)
        Dim ne = VAt.myFnc.ConvertDegreesRegularToIrregular(139.002)
        Assert.Equal(sw, CDbl(parts(1)), 6)
        Assert.Equal(ne, CDbl(parts(7)), 6)
        Assert.Equal(sw, VAt.Pblc.TrackVectorBackImageInfo.BottomLeftLatLng.Latitude, 6)
        Assert.Equal(ne, VAt.Pblc.TrackVectorBackImageInfo.TopRightLatLng.Longitude, 6)
        Assert.True(Find(Of CheckBox)("CheckBox_TrackVectorMap").Checked)
        Assert.NotNull(Find(Of PictureBox)("PictureBox_TrackVector").Image)
        Assert.False(window.Visible)
        Assert.Empty(_messages)
        ' The window logs the errors it catches (none expected).
        Assert.False(Directory.Exists(VAt.Pblc.LogFolderPath), "error logged")
    End Sub

    <Fact>
    Public Sub SavedMapPictureLoadsWithItsCorners()
        Dim folder = OpenSurvey()
        Dim picture = Path.Combine(folder, "Googlemap_N_,3459.94,E_,13859.94,N_,3500.12,E_,13900.12,.png")
        Using bmp As New Drawing.Bitmap(200, 150)
            bmp.Save(picture, Drawing.Imaging.ImageFormat.Png)
        End Using

        _form.ShowTrackVectorBackImageFile(picture)

        Dim info = VAt.Pblc.TrackVectorBackImageInfo
        Assert.NotNull(info)
        Assert.Equal(3459.94, info.BottomLeftLatLng.Latitude, 6)
        Assert.Equal(13859.94, info.BottomLeftLatLng.Longitude, 6)
        Assert.Equal(3500.12, info.TopRightLatLng.Latitude, 6)
        Assert.Equal(13900.12, info.TopRightLatLng.Longitude, 6)
        Assert.Equal(200, VAt.Pblc.TrackVectorBackImage.Width)
        Assert.NotNull(Find(Of PictureBox)("PictureBox_TrackVector").Image)
        If _handlerErrors.Count > 0 Then Throw New AggregateException(_handlerErrors)
        Assert.Empty(_messages)
    End Sub

End Class
