Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The main window's toolbar from its start on a loaded file: the settings and tool windows it
''' opens, reading a settings file, the file, batch and picture outputs, the background image,
''' cutting and combining PD0 files, and the output tabs' choices. Windows the program shows
''' modally are driven through the routine behind them.
''' </summary>
<Collection("MainForm")>
Public Class ToolbarTests
    Inherits MainWindowTestBase

    ''' <summary>
    ''' A message box that a failing step shows would stop the run; it is closed and its text kept,
    ''' and the test fails with it.
    ''' </summary>
    Private ReadOnly _messages As New List(Of String)
    ''' <summary>
    ''' The timer ticks every 500 ms through the UI message loop. A modal window runs its own loop,
    ''' so Tick still fires while a step is blocked in ShowDialog or a message box. The window can
    ''' then be closed from here, and the blocked call returns.
    ''' </summary>
    Private ReadOnly _messageCloser As New Timer With {.Interval = 500}

    ''' <summary>The KML template that a test put beside the test host, removed after it.</summary>
    Private _placedTemplate As String

    Public Sub New()
        MyBase.New("VAtToolbar_", collectHandlerErrors:=True)
        ' No file is open, as at a start (the flags are shared with the last test's window).
        _form.ResetFileInfo()

        ' Each tick closes every modal form that is open. It first records the non-empty texts of
        ' all the form's controls as one line, for Dispose to report.
        AddHandler _messageCloser.Tick,
            Sub()
                ' ToList copies the open forms first, because Close removes a form from
                ' Application.OpenForms, and changing the collection while looping over it would
                ' throw.
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    ' Only modal forms are closed. The main window and the tool windows shown
                    ' modeless stay open for the test to inspect.
                    If f.Modal Then
                        _messages.Add(String.Join(" ", AllControls(f).Select(Function(c) c.Text).Where(Function(t) t <> "")))
                        f.Close()
                    End If
                Next
            End Sub
        ' The timer starts in the constructor, so it is already running when the test body's first
        ' click can raise a box.
        _messageCloser.Start()
    End Sub

    ''' <summary>
    ''' The timer is stopped first, so nothing is closed or recorded during teardown. The message
    ''' assertion comes last, so a recorded box fails the test only after the windows, the base and
    ''' the template are released.
    ''' </summary>
    Public Overrides Sub Dispose()
        _messageCloser.Stop()
        ' The tool windows hide rather than close, so they are disposed for the next test.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' The main window is shared by the collection and is kept, as are the windows it owns.
            ' Every other form, hidden tool windows included, is disposed, so the next test's
            ' OpenWindow finds one window of its kind.
            If f IsNot _form AndAlso f.Owner IsNot _form Then f.Dispose()
        Next
        MyBase.Dispose()
        ' A failure to delete the placed template is swallowed, so teardown still reaches the
        ' message assertion.
        Try
            If _placedTemplate IsNot Nothing Then File.Delete(_placedTemplate)
        Catch
        End Try
        ' Any message box closed during the test fails it here, with every recorded text joined by
        ' " | ".
        Assert.True(_messages.Count = 0, "Message shown: " & String.Join(" | ", _messages))
    End Sub

#Region "helpers"
    Private Sub ClickItem(name As String)
        ' Items.Find with True also searches drop-down children of every ToolStrip on the form.
        ' First throws if no item has the name.
        Dim item = AllControls(_form).OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.Find(name, True)).First()
        ' PerformClick on a disabled item does nothing, so this turns a silent no-op into a
        ' failure that names the item.
        Assert.True(item.Enabled, name & " is enabled")
        item.PerformClick()
        ' DoEvents runs the messages the click queued before the test looks at windows or shared
        ' values.
        Application.DoEvents()
    End Sub

    ''' <summary>The window of that kind that is shown, opened without an error in its handlers.</summary>
    Private Function OpenWindow(Of T As Form)() As T
        ' Errors gathered from the form's handlers are thrown before the lookup. A window that
        ' failed while filling then shows its exception, not just a count mismatch.
        If _handlerErrors.Count > 0 Then Throw New AggregateException(_handlerErrors)
        ' Only visible windows count, because a tool window hidden by an earlier step can still be
        ' in OpenForms.
        Dim shown = Application.OpenForms.OfType(Of T)().Where(Function(f) f.Visible).ToList()
        ' On failure, the message lists every open form's Name with "+" for visible and "-" for
        ' hidden.
        Assert.True(shown.Count = 1, String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Name & If(f.Visible, "+", "-"))))
        Return shown(0)
    End Function

    ''' <summary>Brings the tab that holds the control to the front and gives the control the
    ''' focus, as the user's click or tab does.</summary>
    Private Sub Focus(control As Control)
        ' The loop walks from the control up to the form and selects each enclosing TabPage in its
        ' TabControl, so nested tabs are all brought forward.
        Dim p As Control = control
        While p IsNot Nothing
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
            p = p.Parent
        End While
        ' ActiveControl and Focus are both set. OutputChoiceIsStoredOnlyWhenTheUserMakesIt shows
        ' that a change on a box without focus is not stored, so later changes count as the user's
        ' only after this.
        _form.ActiveControl = control
        control.Focus()
        Application.DoEvents()
    End Sub

    Private Function NewFolder(name As String) As String
        Dim folder = Path.Combine(_dir, name)
        ' CreateDirectory raises no error when the folder exists, so a second call with the same
        ' name in one test reuses the folder.
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Function ListedNames() As String()
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        ' Column 1 of the file list holds the file name. Column 0 holds the tick box that the
        ' batch and dispose tests clear.
        Return Enumerable.Range(0, grid.RowCount).Select(Function(r) CStr(grid(1, r).Value)).ToArray()
    End Function

    ''' <summary>Lists the folder and opens the named file with the Read button.</summary>
    Private Sub OpenFile(folder As String, fileName As String)
        _form.OpenDataFolder(folder)
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        ' IndexOf gives -1 for a name not listed, and grid(0, -1) then throws, so a missing file
        ' fails at this point.
        Dim row = Array.IndexOf(ListedNames(), fileName)
        ' The current cell and the row selection are both set on the file's row before Read is
        ' clicked.
        grid.CurrentCell = grid(0, row)
        grid.Rows(row).Selected = True
        Dim read = Find(Of Button)("Read")
        ' Read gets the focus before its click, as it would from the user's click.
        Focus(read)
        read.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Writes the file into a data folder and opens it.</summary>
    Private Function OpenSurvey(Optional pd0 As Pd0TestFile = Nothing, Optional name As String = "survey.PD0") As String
        Dim folder = NewFolder("data")
        ' The default survey has 12 ensembles with GGA positions. The tests that expect 12
        ' ensembles after a read-back rely on this count.
        If pd0 Is Nothing Then pd0 = New Pd0TestFile With {.Count = 12, .WithGga = True}
        pd0.Write(Path.Combine(folder, name))
        OpenFile(folder, name)
        ' The flag shows the file was read as binary, so a failed read stops the test here rather
        ' than at a later assertion.
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
        ' The data folder is returned so tests can find the outputs written beside the file.
        Return folder
    End Function

    ''' <summary>Opens an exported text file in text mode, all extensions listed, as the user does.</summary>
    Private Sub OpenTextFile(filePath As String)
        Dim textMode = Find(Of CheckBox)("CheckBox_TextModeSelect")
        ' Text mode is ticked only when it is clear, so its change handler is not raised again for
        ' a second text file in the same test.
        If Not textMode.Checked Then textMode.Checked = True
        ' This lists the exported .TcoN and .Tvec files, so OpenFile can find their rows.
        Find(Of ComboBox)("ComboBox_Extention").SelectedIndex = 6
        OpenFile(Path.GetDirectoryName(filePath), Path.GetFileName(filePath))
    End Sub
#End Region

#Region "Settings windows"
    <Fact>
    Public Sub ConterSettingsWindowOpensWithItsValuesAndKeepsAChange()
        OpenSurvey()
        ' The value is set in the shared settings before the window opens, to show that the window
        ' reads its fields from them.
        VAt.Pblc.ConterInfo.YAxisTitle = "Depth below surface"
        ClickItem("ToolStripButton_ConterSettings")

        Dim window = OpenWindow(Of VAt.cfgConterDraw)()
        Dim title = Child(Of TextBox)(window, "TextBox_YJikuTitle")
        Assert.Equal("Depth below surface", title.Text)

        title.Text = "Depth"
        ' Button_Hozon writes the window's fields back to the shared settings. The assertion below
        ' reads the setting, not the text box.
        Child(Of Button)(window, "Button_Hozon").PerformClick()
        Application.DoEvents()
        Assert.Equal("Depth", VAt.Pblc.ConterInfo.YAxisTitle)
    End Sub

    <Fact>
    Public Sub VectorSettingsWindowOpensWithItsValuesAndKeepsAChange()
        OpenSurvey()
        VAt.Pblc.TrackVectorInfo.MarginUD = 37
        ClickItem("ToolStripButton_VectorSettings")

        Dim window = OpenWindow(Of VAt.cfgVectorDraw)()
        Assert.Equal("37", Child(Of TextBox)(window, "TextBox_MarginUD").Text)

        ' A different margin from the one just read is changed, so the saved value cannot be the
        ' one set before the window opened.
        Child(Of TextBox)(window, "TextBox_MarginLR").Text = "55"
        Child(Of Button)(window, "Button_Hozon").PerformClick()
        Application.DoEvents()
        Assert.Equal(55, VAt.Pblc.TrackVectorInfo.MarginLR)
    End Sub

    <Fact>
    Public Sub InitialSettingsWindowSavesWhatItSets()
        ' No survey is opened. ClickItem asserts that this button is enabled even without a file.
        VAt.Pblc.InitialSettingsFormInfo.DepthAutoJudgement = False
        ClickItem("ToolStripButton_InitSettings")

        Dim window = OpenWindow(Of VAt.cfgInitialSettings)()
        Dim depthAuto = Child(Of CheckBox)(window, "CheckBox_DepthAutoJudgement")
        Assert.False(depthAuto.Checked)

        depthAuto.Checked = True
        Child(Of Button)(window, "Button_Hozon").PerformClick()
        Application.DoEvents()
        Assert.True(VAt.Pblc.InitialSettingsFormInfo.DepthAutoJudgement)
        ' Besides the value in memory, the settings file at InfInitialSettingsFormPath must name
        ' the setting, so the save reached disk.
        Assert.Contains("DepthAutoJudgement", File.ReadAllText(VAt.Pblc.InfInitialSettingsFormPath))
    End Sub

    <Fact>
    Public Sub BothPictureSettingButtonsOpenThePictureOutputWindow()
        OpenSurvey()
        VAt.Pblc.PictureOutputInfo.IsSelectOutputConN = False
        ClickItem("ToolStripButton_PictureOutputSetting")

        Dim window = OpenWindow(Of VAt.cfgOutput)()
        Dim conN = Child(Of CheckBox)(window, "CheckBox_ConN")
        Assert.False(conN.Checked)
        conN.Checked = True
        Child(Of Button)(window, "Button_Hozon").PerformClick()
        Application.DoEvents()
        Assert.True(VAt.Pblc.PictureOutputInfo.IsSelectOutputConN)
        Assert.True(File.Exists(VAt.Pblc.InfPictureOutputFormPath))

        ' The second toolbar button must show the same window type with the tick just saved.
        ' OpenWindow still requires exactly one visible cfgOutput.
        ClickItem("ToolStripButton_SettingsPictureOutput")
        Assert.True(Child(Of CheckBox)(OpenWindow(Of VAt.cfgOutput)(), "CheckBox_ConN").Checked)
    End Sub

    <Fact>
    Public Sub SettingsFileIsShownAndTheOpenFileRecalculatedWithIt()
        Dim folder = OpenSurvey()
        VAt.Pblc.MainFormInfo.InitialSubFileName = "fromCfg"
        Dim cfgPath = Path.Combine(folder, "saved.cfg")
        ' The current settings, with the marker subtitle, are saved beside the survey. The
        ' subtitle is then cleared, so only the import can bring it back.
        VAt.myFnc.SaveInfFile(cfgPath)
        VAt.Pblc.MainFormInfo.InitialSubFileName = String.Empty
        ' The reference to the current result is kept, so NotSame can show that the import
        ' recalculated the open file.
        Dim data = VAt.Pblc.finalData

        Assert.True(_form.ImportSettingsFile(cfgPath))
        Assert.Equal("fromCfg", Find(Of TextBox)("TextBox_OutputSubtitle").Text)
        Assert.NotSame(data, VAt.Pblc.finalData)
        ' After a successful import the importing flag must be clear again.
        Assert.False(VAt._mdlClicAction.Frag_ImportingCfg)

        ' Dispose fails on any recorded message box. A file that is not a settings file must
        ' therefore be refused through the False return without a box.
        File.WriteAllText(cfgPath, "not a settings file")
        Assert.False(_form.ImportSettingsFile(cfgPath))
    End Sub
#End Region

#Region "Outputs"
    ''' <summary>Ticks one item of every output kind, as the user does on the output tabs.</summary>
    Private Sub TickOneOutputOfEachKind()
        For Each name In {"CheckBox_MeshOutput_EarthLocation_TcoN", "CheckBox_VectorOutput_MovingObserve_Layers",
                          "CheckBox_SensorOutput_BasicData", "CheckBox_OutputKml_Velocity"}
            ' Enabled is asserted because code can set Checked on a disabled box, which would make
            ' the tick look effective when it is not.
            Dim box = Find(Of CheckBox)(name)
            Assert.True(box.Enabled, name)
            box.Checked = True
        Next
        ' Picture outputs are chosen in the shared settings, not by a box on the output tabs.
        VAt.Pblc.PictureOutputInfo.IsSelectOutputConN = True
        VAt.Pblc.PictureOutputInfo.OutputExtention = VAt.Pblc.OutputFileExtentionType.PNG
        PlaceKmlTemplate()
    End Sub

    ''' <summary>The KML output reads template.kml beside the running program, here the test host.</summary>
    Private Sub PlaceKmlTemplate()
        ' Application.ExecutablePath is the test host's path, not the test assembly's folder. The
        ' template shipped with the tests, under BaseDirectory, is copied there.
        Dim template = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "template.kml")
        ' The template is copied only when absent, and only then remembered. Dispose therefore
        ' never deletes a template that was there before the test.
        If Not File.Exists(template) Then
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "template.kml"), template)
            _placedTemplate = template
        End If
    End Sub

    <Fact>
    Public Sub FileOutputWritesEachKindUnderTheNamedFolderAndReadsBackInTextMode()
        Dim folder = OpenSurvey()
        TickOneOutputOfEachKind()
        Find(Of TextBox)("TextBox_OutputSubtitle").Text = "A"

        Dim outputFolder = _form.ExecuteFileOutput()
        ' The folder name is the file name, "_" and the subtitle: survey.PD0 with subtitle "A"
        ' gives folder\survey_A.
        Assert.Equal(Path.Combine(folder, "survey_A"), outputFolder)
        Dim meshFiles = Directory.GetFiles(Path.Combine(outputFolder, "Mesh"))
        Dim tcoN = meshFiles.Single(Function(f) f.EndsWith(".TcoN", StringComparison.OrdinalIgnoreCase))
        Dim vectorFiles = Directory.GetFiles(Path.Combine(outputFolder, "Vector"))
        Dim tvec = vectorFiles.First(Function(f) f.EndsWith(".Tvec", StringComparison.OrdinalIgnoreCase))
        Assert.Contains(vectorFiles, Function(f) f.EndsWith(".kml", StringComparison.OrdinalIgnoreCase))
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(outputFolder, "Sensor")))
        ' The picture name ends in _TcoN.png because TickOneOutputOfEachKind chose ConN and PNG.
        Assert.Contains(Directory.GetFiles(Path.Combine(outputFolder, "Image")), Function(f) f.EndsWith("_TcoN.png"))

        ' Each export is read back in text mode, and 12 ensembles must come back, the count of the
        ' default survey.
        OpenTextFile(tcoN)
        Assert.True(VAt._mdlClicAction.IsOpenTextFile)
        Assert.Equal(12, VAt.Pblc.TotalEnsNum)
        OpenTextFile(tvec)
        Assert.True(VAt._mdlClicAction.IsOpenTextFile)
        Assert.Equal(12, VAt.Pblc.TotalEnsNum)
    End Sub

    <Fact>
    Public Sub KmlLegendSitsJustSouthOfATrackThatStartsOnAWholeDegree()
        ' The track runs north from 35 degrees 0 minutes.
        OpenSurvey(New Pd0TestFile With {.Count = 12, .WithGga = True, .StartLatitude = 35.0})
        ' Only the KML velocity and legend are ticked, so Single below finds exactly one .kml file
        ' in any subfolder.
        For Each name In {"CheckBox_OutputKml_Velocity", "CheckBox_OutputKml_Legend"}
            Find(Of CheckBox)(name).Checked = True
        Next
        PlaceKmlTemplate()

        Dim kml = Directory.GetFiles(_form.ExecuteFileOutput(), "*.kml", SearchOption.AllDirectories).Single()
        ' The legend pin, 50 m (0.00045 degrees) south of the track.
        Dim pin = Text.RegularExpressions.Regex.Match(File.ReadAllText(kml), "<latitude>(.*?)</latitude>").Groups(1).Value
        ' 35.0 minus 0.00045 gives 34.99955, which lies inside 34.9995 to 34.9996.
        Assert.InRange(Double.Parse(pin, Globalization.CultureInfo.InvariantCulture), 34.9995, 34.9996)
    End Sub

    <Fact>
    Public Sub BatchOutputWritesEveryTickedFileWithItsLog()
        Dim folder = NewFolder("data")
        ' The three files have 6, 9 and 7 ensembles, so each one's output is its own.
        Call New Pd0TestFile With {.Count = 6, .WithGga = True}.Write(Path.Combine(folder, "a.PD0"))
        Call New Pd0TestFile With {.Count = 9, .WithGga = True}.Write(Path.Combine(folder, "b.PD0"))
        Call New Pd0TestFile With {.Count = 7, .WithGga = True}.Write(Path.Combine(folder, "c.PD0"))
        ' Batch output runs with a.PD0 open, and a.PD0 is itself listed and ticked.
        OpenFile(folder, "a.PD0")
        TickOneOutputOfEachKind()
        ' c.PD0 is left out.
        Find(Of DataGridView)("DataGridView_FileList")(0, Array.IndexOf(ListedNames(), "c.PD0")).Value = False

        ' True means the batch ran through every ticked file.
        Assert.True(_form.ExecuteBatchOutput())

        ' Each kind goes in its own subfolder (Mesh\TcoN).
        Dim meshNames = Directory.GetFiles(Path.Combine(folder, "Batch", "Mesh"), "*", SearchOption.AllDirectories).Select(Function(f) Path.GetFileName(f)).ToList()
        Assert.Contains(meshNames, Function(n) n.StartsWith("a") AndAlso n.EndsWith(".TcoN"))
        Assert.Contains(meshNames, Function(n) n.StartsWith("b") AndAlso n.EndsWith(".TcoN"))
        Assert.DoesNotContain(meshNames, Function(n) n.StartsWith("c"))
        ' Exactly one WriteLog_*.csv is written in the data folder. It names the full path of each
        ' file written, and not the unticked one.
        Dim log = File.ReadAllText(Directory.GetFiles(folder, "WriteLog_*.csv").Single())
        Assert.Contains(Path.Combine(folder, "a.PD0"), log)
        Assert.Contains(Path.Combine(folder, "b.PD0"), log)
        Assert.DoesNotContain(Path.Combine(folder, "c.PD0"), log)
    End Sub

    <Fact>
    Public Sub BatchOutputStopsBeforeTheNextFileWhenCancelled()
        Dim folder = NewFolder("data")
        ' These files have no GGA, and only the TcoN mesh output is ticked.
        Call New Pd0TestFile With {.Count = 6}.Write(Path.Combine(folder, "a.PD0"))
        Call New Pd0TestFile With {.Count = 6}.Write(Path.Combine(folder, "b.PD0"))
        OpenFile(folder, "a.PD0")
        Find(Of CheckBox)("CheckBox_MeshOutput_EarthLocation_TcoN").Checked = True

        ' The user confirms the cancel while the first file is loaded.
        Dim mode = GetType(VAt._MainForm).GetField("_workerSyncMode", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' After 10 ms the tick sets the form's private mode to StopWork. Ticks run only while
        ' messages are pumped, so it lands while the batch is working on the first file.
        Dim canceller As New Timer With {.Interval = 10}
        AddHandler canceller.Tick,
            Sub()
                ' The timer is stopped first, so the mode is set once.
                canceller.Stop()
                mode.SetValue(_form, VAt._MainForm.WorkerSyncModeType.StopWork)
            End Sub
        canceller.Start()

        ' A stopped batch returns False. a's output exists and b's does not, so the stop is taken
        ' between files.
        Assert.False(_form.ExecuteBatchOutput())
        Dim meshNames = Directory.GetFiles(Path.Combine(folder, "Batch", "Mesh"), "*", SearchOption.AllDirectories).Select(Function(f) Path.GetFileName(f)).ToList()
        Assert.Contains(meshNames, Function(n) n.StartsWith("a"))
        Assert.DoesNotContain(meshNames, Function(n) n.StartsWith("b"))
        ' After the stop, the mode is left at Stoping.
        Assert.Equal(VAt._MainForm.WorkerSyncModeType.Stoping, mode.GetValue(_form))
    End Sub

    <Fact>
    Public Sub PictureOutputWritesOnlyTheChosenPictures()
        Dim folder = OpenSurvey()
        VAt.Pblc.PictureOutputInfo.IsSelectOutputConN = True
        VAt.Pblc.PictureOutputInfo.IsSelectOutputConE = False
        VAt.Pblc.PictureOutputInfo.OutputExtention = VAt.Pblc.OutputFileExtentionType.PNG

        Dim imageFolder = _form.ExecutePictureOutput()
        ' With no subtitle the pictures go to folder\survey\Image. The file output with subtitle
        ' "A" used survey_A instead.
        Assert.Equal(Path.Combine(folder, "survey", "Image"), imageFolder)
        Dim names = Directory.GetFiles(imageFolder).Select(Function(f) Path.GetFileName(f)).ToList()
        Assert.Contains("survey_TcoN.png", names)
        ' ConE is cleared, so no _TcoE picture may appear.
        Assert.DoesNotContain(names, Function(n) n.Contains("_TcoE"))
    End Sub
#End Region

#Region "Tool windows"
    <Fact>
    Public Sub TimeSeriesButtonDrawsTheTimeSeriesVectors()
        OpenSurvey()
        ClickItem("ToolStripButton_TimeSeriesTrack")
        Dim window = OpenWindow(Of VAt.DrawTSVector)()
        ' An image in the picture box means the window drew its vectors.
        Assert.NotNull(Child(Of PictureBox)(window, "PictureBox_TSVec").Image)
    End Sub

    <Fact>
    Public Sub DischargeWindowShowsItsFiguresAndWritesNoLogUnlicensed()
        Dim folder = OpenSurvey()
        ClickItem("ToolStripButton_Discharge")

        Dim window = OpenWindow(Of VAt.cfgDischarge)()
        Dim grid = Child(Of DataGridView)(window, "DataGridView_CalcResult")
        ' Column 1 of the result grid holds the figures. At least one must be non-blank.
        Dim values = Enumerable.Range(0, grid.RowCount).Select(Function(r) CStr(grid(1, r).Value)).ToList()
        Assert.Contains(values, Function(v) Not String.IsNullOrWhiteSpace(v))
        ' The discharge log is a licensed feature; the key stand-in refuses.
        Assert.False(VAt._mdlClicAction.fragLisence)
        ' With the licence flag clear, no *_DischargeResult_*.csv may be written beside the
        ' survey.
        Assert.Empty(Directory.GetFiles(folder, "*_DischargeResult_*.csv"))
    End Sub

    <Fact>
    Public Sub AbtButtonOpensTheAbtWindowOnTheOpenFile()
        OpenSurvey()
        ClickItem("ToolStripButton_ABTSettings")
        Dim window = OpenWindow(Of VAt.ABTForm)()
        ' The ABT window shows the name of the file that is open.
        Assert.Equal("survey.PD0", Child(Of TextBox)(window, "Text_AdcpFileName").Text)
    End Sub

    <Fact>
    Public Sub NoiseFilterButtonOpensTheNoiseAnalysis()
        OpenSurvey()
        Dim showFilter = Find(Of Button)("Button_Analysis_Noise_ShowFilter")
        Assert.True(showFilter.Enabled)
        Focus(showFilter)
        ' It takes no focus (PictureButton), so PerformClick passes it by; a mouse click raises Click.
        GetType(Button).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(showFilter, {EventArgs.Empty})
        Application.DoEvents()
        Dim window = OpenWindow(Of VAt.Noise_removal)()
        ' The window is owned by the main window, so this file's Dispose leaves it open rather
        ' than disposing it.
        Assert.Same(_form, window.Owner)
        Assert.False(String.IsNullOrWhiteSpace(Child(Of TextBox)(window, "TextBox_MaxVel").Text))
    End Sub

    <Fact>
    Public Sub HelpButtonListsTheProgramFiles()
        ' No survey is opened. Help is enabled at start.
        ClickItem("ToolStripButton_Help")
        Dim window = OpenWindow(Of VAt.form_Help)()
        Assert.True(Child(Of DataGridView)(window, "DataGridView_FileVersionList").RowCount > 0)
    End Sub

    <Fact>
    Public Sub SavedBackgroundImageIsDrawnUnderTheTrack()
        Dim folder = OpenSurvey()
        Dim imagePath = Path.Combine(folder, "background.png")
        Dim track = Find(Of PictureBox)("PictureBox_TrackVector")
        ' The bitmap is the size of the map's client area, so the width compared below is that
        ' size.
        Using bmp As New System.Drawing.Bitmap(track.ClientSize.Width, track.ClientSize.Height)
            bmp.Save(imagePath, System.Drawing.Imaging.ImageFormat.Png)
        End Using

        ' The loaded image must keep the map's width. The map tick and the stored setting are both
        ' turned on.
        _form.ShowTrackVectorBackImageFile(imagePath)
        Assert.NotNull(VAt.Pblc.TrackVectorBackImage)
        Assert.Equal(track.ClientSize.Width, VAt.Pblc.TrackVectorBackImage.Width)
        Assert.True(Find(Of CheckBox)("CheckBox_TrackVectorMap").Checked)
        Assert.True(VAt.Pblc.MainFormInfo.TrackVectorBackImage)
    End Sub
#End Region

#Region "Cut and combine"
    <Fact>
    Public Sub BinaryCutWritesTheSelectedEnsemblesAsAFileThatLoads()
        Dim pd0 As New Pd0TestFile With {.Count = 20}
        Dim folder = OpenSurvey(pd0)
        ' Ensembles 5 to 12, counted from 1, are indexes 4 to 11. That is Range(4, 8) in the byte
        ' comparison.
        Find(Of TextBox)("TextBox_Ensemble_Start").Text = "5"
        Find(Of TextBox)("TextBox_Ensemble_End").Text = "12"

        ' The cut is written as survey_cut.PD0 beside the source file and listed in the main
        ' window.
        ClickItem("ToolStripButton_BinaryCut")

        ' Ensembles 5 to 12, byte for byte, and nothing of their neighbours.
        Assert.Equal(Enumerable.Range(4, 8).SelectMany(AddressOf pd0.EnsembleBytes), File.ReadAllBytes(Path.Combine(folder, "survey_cut.PD0")))
        Dim names = ListedNames()
        ' The cut file is listed directly after its source.
        Assert.Equal(Array.IndexOf(names, "survey.PD0") + 1, Array.IndexOf(names, "survey_cut.PD0"))
        OpenFile(folder, "survey_cut.PD0")
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
        ' 12 − 5 + 1 gives 8 ensembles.
        Assert.Equal(8, VAt.Pblc.TotalEnsNum)
    End Sub

    <Fact>
    Public Sub CombineWindowJoinsTheTickedFilesIntoOneThatLoadsAndCanBeDisposed()
        Dim folder = NewFolder("data")
        Call New Pd0TestFile With {.Count = 5}.Write(Path.Combine(folder, "a.PD0"))
        ' b has 7 ensembles numbered from 6, starting 5 s into the hour, so it follows a's 5
        ' ensembles. Combined, they make 12.
        Call New Pd0TestFile With {.Count = 7, .FirstEnsembleNumber = 6, .StartTime = New Date(2024, 5, 1, 10, 0, 5)}.Write(Path.Combine(folder, "b.PD0"))
        ' The folder is only listed, with no file read. The combine button is enabled without an
        ' open file.
        _form.OpenDataFolder(folder)
        ClickItem("ToolStripButton_PD0Combine")

        Dim window = OpenWindow(Of VAt.PD0Combine)()
        ' The window lists both files in the folder.
        Assert.Equal(2, Child(Of DataGridView)(window, "DataGridView_SelectFile").RowCount)
        ' The window's execute button ends with a message box; the routines behind it write the
        ' file and list it in the main window.
        Dim combined = Path.Combine(folder, "ab.PD0")
        For Each routine In {"CombineFile", "AddFileListFromMain"}
            ' Each private routine is called with the path of the combined file.
            window.GetType().GetMethod(routine, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(window, {combined})
        Next

        ' Its row alone ticked, Dispose moves it.
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        ' The combined file is added at the end of the main window's list.
        Assert.Equal({"a.PD0", "b.PD0", "ab.PD0"}, ListedNames())
        ' Rows 0 and 1 are unticked, leaving only ab.PD0 ticked.
        grid(0, 0).Value = False
        grid(0, 1).Value = False
        Find(Of Button)("Button_FileDispose").PerformClick()
        Assert.Equal({"a.PD0", "b.PD0"}, ListedNames())

        ' The disposed file is found in a Dispose subfolder of the data folder, and it still reads
        ' as 12 ensembles.
        OpenFile(Path.Combine(folder, "Dispose"), "ab.PD0")
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
        Assert.Equal(12, VAt.Pblc.TotalEnsNum)
    End Sub
#End Region

#Region "Output tabs"
    <Fact>
    Public Sub XyzDataItemsFollowTheUsersTickAndAreStored()
        OpenSurvey()
        Dim xyz = Find(Of CheckBox)("CheckBox_SensorOutput_XYZData")
        Dim beam1 = Find(Of CheckBox)("CheckBox_SensorOutput_XYZData_XYZ_Beam1")
        Focus(xyz)
        ' The box gets the focus first, so the tick is taken as the user's and stored.
        xyz.Checked = True
        Application.DoEvents()
        Assert.True(beam1.Enabled)
        ' Ticking XYZ data enables beam 1's box and ticks it.
        Assert.True(beam1.Checked)
        Assert.True(VAt.Pblc.MainFormInfo.SensorOutputXYZData)
        ' The datum, then the plane-coordinate zone: both are kept for the export.
        Dim datum = Find(Of ComboBox)("ComboBox_SensorOutput_XYZData_OutputItem_Survey")
        Dim zone = Find(Of ComboBox)("ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber")
        Focus(datum)
        ' The datum and zone indexes are stored as given: 1 and 8.
        datum.SelectedIndex = 1
        Focus(zone)
        zone.SelectedIndex = 8
        Application.DoEvents()
        Assert.Equal(1, VAt.Pblc.MainFormInfo.SensorOutputXYZDataGeodeticType)
        Assert.Equal(8, VAt.Pblc.MainFormInfo.SensorOutputXYZDataSystemNumber)

        Focus(xyz)
        xyz.Checked = False
        Application.DoEvents()
        ' Clearing XYZ data disables beam 1's box again.
        Assert.False(beam1.Enabled)
        Assert.False(VAt.Pblc.MainFormInfo.SensorOutputXYZData)
    End Sub

    <Fact>
    Public Sub OutputChoiceIsStoredOnlyWhenTheUserMakesIt()
        OpenSurvey()
        Dim amount = Find(Of CheckBox)("CheckBox_MovingObserve_QuicksandAmount")
        ' The stored value is read before any change, to compare against.
        Dim before = VAt.Pblc.MainFormInfo.VectorOutputMovingObserveQuicksandAmount

        ' Set by code (a settings file, another window): nothing is stored.
        amount.Checked = Not before
        ' DoEvents lets any handler run before the stored value is checked.
        Application.DoEvents()
        Assert.Equal(before, VAt.Pblc.MainFormInfo.VectorOutputMovingObserveQuicksandAmount)

        Focus(amount)
        ' The box already holds Not before from the change by code, so it is set back first. The
        ' focused change that follows is a real change, and its result is stored.
        amount.Checked = before
        amount.Checked = Not before
        Application.DoEvents()
        Assert.Equal(Not before, VAt.Pblc.MainFormInfo.VectorOutputMovingObserveQuicksandAmount)
    End Sub

    <Fact>
    Public Sub CheckChangeButtonClearsThenTicksTheMeshTab()
        OpenSurvey()
        Dim button = Find(Of Button)("Button_CheckChange_Mesh")
        Focus(button)
        ' The enabled boxes under the button's parent are collected before any click.
        Dim boxes = AllControls(button.Parent).OfType(Of CheckBox)().Where(Function(b) b.Enabled).ToList()

        ' From the state after loading, the first click clears every box and the second ticks them
        ' all. The stored settings follow each click.
        button.PerformClick()
        Assert.All(boxes, Sub(b) Assert.False(b.Checked))
        Assert.False(VAt.Pblc.MainFormInfo.MeshOutputEarthLocationTcoN)

        button.PerformClick()
        Assert.All(boxes, Sub(b) Assert.True(b.Checked))
        Assert.True(VAt.Pblc.MainFormInfo.MeshOutputEarthLocationTcoN)
        Assert.True(VAt.Pblc.MainFormInfo.MeshOutputTABT)
    End Sub

    <Fact>
    Public Sub CheckChangeButtonTicksEveryItemOfTheSensorTabWithTheXyzItems()
        OpenSurvey()
        Dim button = Find(Of Button)("Button_CheckChange_Sensor")
        Focus(button)
        button.PerformClick()
        ' If the first click left XYZ data clear, a second click is made, so the assertion sees
        ' the ticked state either way.
        If Not Find(Of CheckBox)("CheckBox_SensorOutput_XYZData").Checked Then button.PerformClick()

        ' Every box on the sensor tab must be ticked, the XYZ sub-items included.
        Assert.All(AllControls(button.Parent).OfType(Of CheckBox)(), Sub(b) Assert.True(b.Checked, b.Name))
        Assert.True(VAt.Pblc.MainFormInfo.SensorOutputXYZDataOutputItemLatLogLocation)
    End Sub
#End Region

End Class
