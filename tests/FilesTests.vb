Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The main window's file side, from its start: choosing a data folder and its file list,
''' files dropped on the window, moving ticked files to Dispose, the ensemble range,
''' layers and cell and real-time mode following a growing file. A user's change is
''' made on the focused control, as the handlers only act on those.
''' </summary>
<Collection("MainForm")>
Public Class FilesTests
    Inherits MainWindowTestBase

    Public Sub New()
        MyBase.New("VAtFiles_")
    End Sub

    ''' <summary>Gives the control the focus, as the user's click or tab does.</summary>
    Private Sub Focus(control As Control)
        _form.ActiveControl = control
        control.Focus()
        Application.DoEvents()
    End Sub

    Private Function ListedNames() As String()
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        Return Enumerable.Range(0, grid.RowCount).Select(Function(r) CStr(grid(1, r).Value)).ToArray()
    End Function

    Private Function NewFolder(name As String) As String
        Dim folder = Path.Combine(_dir, name)
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Lists the folder and opens the named file with the Read button.</summary>
    Private Sub OpenBinaryFile(folder As String, fileName As String)
        _form.OpenDataFolder(folder)
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        Dim row = Array.IndexOf(ListedNames(), fileName)
        grid.CurrentCell = grid(0, row)
        Find(Of Button)("Read").PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ChosenFolderListsItsFilesByExtention()
        Dim folder = NewFolder("data")
        For Each name In {"a.PD0", "b.000", "c.STA", "notes.txt"}
            File.WriteAllBytes(Path.Combine(folder, name), New Byte(2047) {})
        Next

        _form.OpenDataFolder(folder)
        Assert.Equal({"a.PD0", "b.000"}, ListedNames().OrderBy(Function(n) n).ToArray())
        Assert.Equal("2", _form.TextBox_FileCount.Text)
        Assert.Equal(folder, VAt.Pblc.BinFPath)

        Dim extention = Find(Of ComboBox)("ComboBox_Extention")
        Focus(extention)
        extention.SelectedIndex = 1
        Assert.Equal({"c.STA"}, ListedNames())
        extention.SelectedIndex = 6
        Assert.Equal(4, ListedNames().Length)

        ' Unticking "all" unticks every row.
        Dim allSelect = Find(Of CheckBox)("CheckBox_FileAllSelect")
        Focus(allSelect)
        allSelect.Checked = False
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        Assert.All(Enumerable.Range(0, grid.RowCount), Sub(r) Assert.False(CBool(grid(0, r).Value)))
    End Sub

    <Fact>
    Public Sub TickedFilesMoveToTheDisposeFolder()
        Dim folder = NewFolder("data")
        For Each name In {"a.PD0", "b.PD0", "c.PD0"}
            File.WriteAllBytes(Path.Combine(folder, name), New Byte(1023) {})
        Next
        _form.OpenDataFolder(folder)
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        grid(0, Array.IndexOf(ListedNames(), "b.PD0")).Value = False

        Find(Of Button)("Button_FileDispose").PerformClick()

        Assert.Equal({"b.PD0"}, ListedNames())
        Assert.Equal("1", _form.TextBox_FileCount.Text)
        Assert.True(File.Exists(Path.Combine(folder, "Dispose", "a.PD0")))
        Assert.True(File.Exists(Path.Combine(folder, "Dispose", "c.PD0")))
        Assert.True(File.Exists(Path.Combine(folder, "b.PD0")))
        Assert.False(File.Exists(Path.Combine(folder, "a.PD0")))
    End Sub

    ''' <summary>Drops the paths on the window as Windows does: DragEnter, then DragDrop.</summary>
    Private Function Drop(ParamArray paths() As String) As DragDropEffects
        Dim data As New DataObject(DataFormats.FileDrop, paths)
        Dim args As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Dim raise = Sub(name As String) GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_form, {args})
        raise("OnDragEnter")
        If args.Effect <> DragDropEffects.None Then raise("OnDragDrop")
        Return args.Effect
    End Function

    <Fact>
    Public Sub DroppedFilesAndFoldersJoinTheList()
        Dim first = NewFolder("first")
        Dim second = NewFolder("second")
        Dim a = Path.Combine(first, "a.PD0")
        Dim b = Path.Combine(second, "b.PD0")
        Dim sta = Path.Combine(second, "c.STA")
        For Each p In {a, b, sta}
            File.WriteAllBytes(p, New Byte(1023) {})
        Next

        ' The first drop into an empty window gives the data folder.
        Assert.Equal(DragDropEffects.Copy, Drop(a))
        Assert.Equal({"a.PD0"}, ListedNames())
        Assert.Equal(first, _form.TextBox_FolderPath.Text)

        ' Later drops are added after the list, of the chosen extention only.
        Drop(b, sta)
        Assert.Equal({"a.PD0", "b.PD0"}, ListedNames())
        Assert.Equal("2", _form.TextBox_FileCount.Text)

        ' A dropped folder becomes the data folder.
        Drop(second)
        Assert.Equal(second, _form.TextBox_FolderPath.Text)
        Assert.Equal({"b.PD0"}, ListedNames())
    End Sub

    <Fact>
    Public Sub DroppedFileOfAnotherFolderIsRead()
        Dim first = NewFolder("first")
        Dim second = NewFolder("second")
        File.WriteAllBytes(Path.Combine(first, "a.PD0"), New Byte(1023) {})
        Dim dropped = Path.Combine(second, "b.PD0")
        Dim pd0 As New Pd0TestFile With {.Count = 7, .WithGga = True}
        pd0.Write(dropped)
        _form.OpenDataFolder(first)
        Drop(dropped)

        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        grid.CurrentCell = grid(0, Array.IndexOf(ListedNames(), "b.PD0"))
        Find(Of Button)("Read").PerformClick()
        Assert.Equal(dropped, VAt.Pblc.LoadFilePath)
        Assert.Equal(7, VAt.Pblc.TotalEnsNum)
        Assert.Equal(second, VAt.Pblc.BinFPath)
    End Sub

    <Fact>
    Public Sub FolderSettingsAreOfferedOnceWhenTheExtentionChanges()
        Dim folder = NewFolder("data")
        File.WriteAllBytes(Path.Combine(folder, "a.PD0"), New Byte(1023) {})
        _form.OpenDataFolder(folder)
        ' The folder's saved settings hold the first extention.
        Dim extention = Find(Of ComboBox)("ComboBox_Extention")
        VAt.Pblc.MainFormInfo.InitialFolderPath = folder
        VAt.Pblc.MainFormInfo.InitialExtention = CStr(extention.Items(0))
        VAt.myFnc.Item2File(Path.Combine(folder, "Config", "MainForm.json"), VAt.Pblc.MainFormInfo)

        ' Each question is answered Yes.
        Dim asked = 0
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not f.Modal Then Continue For
                    asked += 1
                    f.DialogResult = DialogResult.Yes
                Next
            End Sub
        answer.Start()
        Focus(extention)
        extention.SelectedIndex = 6
        answer.Stop()
        Assert.Equal(1, asked)
        Assert.Equal(0, extention.SelectedIndex)
    End Sub

    <Fact>
    Public Sub EnsembleRangeFollowsTheScrollBarsAndTheNumberBoxes()
        Dim folder = NewFolder("data")
        Dim pd0 As New Pd0TestFile With {.Count = 20, .WithGga = True}
        pd0.Write(Path.Combine(folder, "line.PD0"))
        OpenBinaryFile(folder, "line.PD0")
        Assert.Equal(20, VAt.Pblc.TotalEnsNum)

        Dim startBar = Find(Of HScrollBar)("HScrollBar_Ensemble_Start")
        Focus(startBar)
        startBar.Value = 5
        Assert.Equal("5", _form.TextBox_Ensemble_Start.Text)
        ' Ensemble 5 was recorded 4 s after the start.
        Assert.Equal(pd0.TimeOf(4).Second.ToString, _form.TextBox_Ensemble_Start_Second.Text)
        Assert.Equal("16", Find(Of Label)("Label_SelectEnsemble").Text)
        Assert.Equal(5, VAt._mdlClicAction._ensScrollForm.SelectStartValue)

        Dim endBox = _form.TextBox_Ensemble_End
        Focus(endBox)
        endBox.Text = "12"
        Assert.Equal(12, _form.HScrollBar_Ensemble_End.Value)
        Assert.Equal(pd0.TimeOf(11).Second.ToString, _form.TextBox_Ensemble_End_Second.Text)
        Assert.Equal("8", Find(Of Label)("Label_SelectEnsemble").Text)
        Assert.Equal("0d_0h_0m_7.00s", Find(Of Label)("Label_SelectionTime").Text)

        ' The span's fraction is shown in hundredths: ensembles 0.05 s apart give ".05s", not ".50s".
        Dim fast As New Pd0TestFile With {.Count = 20, .WithGga = True, .IntervalSeconds = 0.05}
        fast.Write(Path.Combine(folder, "fast.PD0"))
        OpenBinaryFile(folder, "fast.PD0")
        Focus(endBox)
        endBox.Text = "2"
        Assert.Equal("0d_0h_0m_0.05s", Find(Of Label)("Label_SelectionTime").Text)
    End Sub

    <Fact>
    Public Sub LayerListAndCellChoiceRedrawTheViews()
        Dim folder = NewFolder("data")
        Dim pd0 As New Pd0TestFile With {.Count = 10, .WithGga = True}
        pd0.Write(Path.Combine(folder, "line.PD0"))
        OpenBinaryFile(folder, "line.PD0")

        ' A layer unticked is left out once the list is left.
        Dim layers = Find(Of CheckedListBox)("CheckedListBox_SelectLayer")
        Assert.Equal(pd0.Cells, layers.Items.Count)
        Focus(layers)
        layers.SetItemChecked(2, False)
        Focus(_form.TextBox_Ensemble_Start)
        Assert.Equal(0, VAt.Pblc.finalData.CellSelected(2))
        Assert.Equal(1, VAt.Pblc.finalData.CellSelected(1))
        Assert.False(layers.GetItemChecked(2))

        ' Without the depth average the vectors take the chosen cell.
        Dim average = Find(Of CheckBox)("CheckBox_ZensoHeikin")
        Dim bin = Find(Of ComboBox)("ComboBox_SelectBin")
        Focus(average)
        average.Checked = False
        Assert.True(bin.Enabled)
        Assert.False(VAt.Pblc.MainFormInfo.ZensoHeikin)
        Dim map = Find(Of PictureBox)("PictureBox_TrackVector")
        Dim before = map.Image
        Focus(bin)
        bin.SelectedIndex = 3
        Assert.Equal(3, VAt.Pblc.MainFormInfo.SelectBin)
        Assert.NotSame(before, map.Image)
    End Sub

    <Fact>
    Public Sub RealTimeModeFollowsAFileThatGrows()
        Dim folder = NewFolder("data")
        Dim pd0 As New Pd0TestFile With {.Count = 5, .WithGga = True}
        Dim file = pd0.Write(Path.Combine(folder, "live.PD0"))
        Call New Pd0TestFile With {.Count = 10, .WithGga = True}.Write(Path.Combine(folder, "a_old.PD0"))
        ' The mode's first read (the real-time dialog's OK) takes the last file in name order.
        _form.OpenDataFolder(folder)
        _form.GetType().GetMethod("CallDataRead", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_form, {Nothing, EventArgs.Empty})
        Application.DoEvents()
        Assert.Equal({"a_old.PD0", "live.PD0"}, ListedNames())
        Assert.Equal("live.PD0", _form.TextBox_SelectFileName.Text)
        Assert.Equal(5, VAt.Pblc.TotalEnsNum)

        ' What the real-time dialog sets for discharge; then the window's timer reads again.
        VAt._mdlClicAction.RTM_Discharge = True
        VAt._mdlClicAction.RTM_bathyMode = False
        VAt._mdlClicAction.boo_realtimemode = True
        Dim timer = CType(_form.GetType().GetProperty("RealTimeTimer1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(_form), Timer)
        Try
            Using stream As New FileStream(file, FileMode.Append)
                For i = 5 To 8
                    Dim bytes = pd0.EnsembleBytes(i)
                    stream.Write(bytes, 0, bytes.Length)
                Next
            End Using
            timer.Interval = 100
            timer.Start()
            Dim until = DateTime.Now.AddSeconds(20)
            While VAt.Pblc.TotalEnsNum < 9 AndAlso DateTime.Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        Finally
            timer.Stop()
            VAt._mdlClicAction.boo_realtimemode = False
        End Try

        Assert.Equal(9, VAt.Pblc.TotalEnsNum)
        Assert.Equal("9", _form.TextBox_Ensemble_End.Text)
        Assert.Equal("live.PD0", _form.TextBox_SelectFileName.Text)
    End Sub

    <Fact>
    Public Sub TextModeSwitchClosesTheOpenFile()
        Dim folder = NewFolder("data")
        Dim pd0 As New Pd0TestFile With {.Count = 10, .WithGga = True}
        pd0.Write(Path.Combine(folder, "line.PD0"))
        OpenBinaryFile(folder, "line.PD0")
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
        Dim info = Find(Of DataGridView)("DataGridView_FileInfo")
        Dim firstItemName = CStr(info(0, 0).Value)

        ' Text mode: the binary file is closed and the info column of a text header is empty.
        Dim textMode = Find(Of CheckBox)("CheckBox_TextModeSelect")
        Focus(textMode)
        textMode.Checked = True
        Assert.False(VAt._mdlClicAction.IsOpenBinaryFile)
        Assert.Equal(0, VAt.Pblc.TotalEnsNum)
        Assert.Equal("", CStr(info(0, 0).Value))
        Assert.False(Find(Of Button)("Button_ReCalculate").Enabled)

        ' Back to binary mode: the item names return.
        textMode.Checked = False
        Assert.Equal(20, info.RowCount)
        Assert.Equal(firstItemName, CStr(info(0, 0).Value))
    End Sub

    <Fact>
    Public Sub TextModeReadsExportedFilesOneOrSeveral()
        Dim folder = NewFolder("data")
        Dim pd0 As New Pd0TestFile With {.Count = 10, .WithGga = True}
        pd0.Write(Path.Combine(folder, "line.PD0"))
        OpenBinaryFile(folder, "line.PD0")
        ' The per-layer vector files (.Tvec) that the program exports for the open file.
        Dim exported = NewFolder("exported")
        Find(Of CheckBox)("CheckBox_VectorOutput_MovingObserve_Layers").Checked = True
        VAt.FileOutput.VectorOutputFolderPath = exported
        VAt.FileOutput.OutputFileNameBase = "line"
        ' Written outside an Export run, whose progress count an earlier test's run leaves set.
        VAt.FileOutput.OutputPattern = 0
        VAt.FileOutputVector.OutputVectorData()
        Assert.Equal(pd0.Cells, Directory.GetFiles(exported, "*.Tvec").Length)

        Dim textMode = Find(Of CheckBox)("CheckBox_TextModeSelect")
        Focus(textMode)
        textMode.Checked = True
        Dim extention = Find(Of ComboBox)("ComboBox_Extention")
        Focus(extention)
        extention.SelectedIndex = 6
        _form.OpenDataFolder(exported)
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")

        ' One file with the Read button.
        grid.CurrentCell = grid(1, 0)
        grid.Rows(0).Selected = True
        Find(Of Button)("Read").PerformClick()
        Assert.True(VAt._mdlClicAction.IsOpenTextFile)
        Assert.Equal(pd0.Count, VAt.Pblc.TotalEnsNum)

        ' The first two ticked files, drawn together on the track map; the first holds only the
        ' first half of the survey.
        Dim shortFile = Path.Combine(exported, CStr(grid(1, 0).Value))
        Dim lines = File.ReadAllLines(shortFile)
        File.WriteAllLines(shortFile, lines.Take(lines.Length - pd0.Count \ 2))
        For r = 0 To grid.RowCount - 1
            grid(0, r).Value = (r < 2)
        Next
        Find(Of Button)("Button_MultiLoad").PerformClick()
        Assert.True(VAt._mdlClicAction.IsOpenTextFile)
        Assert.Equal(2, VAt.Pblc.VectorTextDataList.Count)
        Assert.Equal(pd0.Count, VAt.Pblc.TotalEnsNum)
        Assert.NotNull(Find(Of PictureBox)("PictureBox_TrackVector").Image)

        ' Each file's own track colour, chosen on the vector settings window, stays on its vectors
        ' when the vector-length button draws them again (the first file's green included).
        FindItem("ToolStripButton_VectorSettings").PerformClick()
        Dim settings = Application.OpenForms.OfType(Of VAt.cfgVectorDraw)().Single()
        Dim useTrackColour = Child(Of CheckBox)(settings, "CheckBox_UseTrackColor")
        useTrackColour.Checked = True
        Child(Of RadioButton)(settings, "Radio_TrackandVec").Checked = True
        Dim colours = Child(Of DataGridView)(settings, "DataGridView_FileColorSelect")
        colours(1, 0).Style.BackColor = Drawing.Color.FromArgb(0, 160, 0)
        colours(1, 1).Style.BackColor = Drawing.Color.FromArgb(160, 0, 160)
        Child(Of Button)(settings, "Button_Hozon").PerformClick()
        Dim drawn = Pixels(Find(Of PictureBox)("PictureBox_TrackVector").Image)
        FindItem("ToolStripButton_VectorLineExtend").PerformClick()
        Dim map As New Drawing.Bitmap(Find(Of PictureBox)("PictureBox_TrackVector").Image)
        Assert.Contains(Drawing.Color.FromArgb(0, 160, 0), Enumerable.Range(0, map.Width * map.Height).Select(Function(k) map.GetPixel(k Mod map.Width, k \ map.Width)))
        ' Back to the first length, the longer second file keeps all its vectors.
        FindItem("ToolStripButton_VectorLineShrink").PerformClick()
        Assert.Equal(drawn, Pixels(Find(Of PictureBox)("PictureBox_TrackVector").Image))
        useTrackColour.Checked = False
        Child(Of Button)(settings, "Button_Hozon").PerformClick()
        settings.Hide()
    End Sub

End Class
