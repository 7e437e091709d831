Imports System.Windows.Forms

''' <summary>
''' What the main window's test classes share: the settings files and the log in a folder of the
''' test's own, the main window shown from the program's start (its "no licence key" message box
''' closed), closed again with the folder after the test, and the helpers that work it.
''' </summary>
Public MustInherit Class MainWindowTestBase
    Implements IDisposable

    Protected ReadOnly _dir As String
    Protected ReadOnly _form As VAt._MainForm

    ''' <summary>Errors raised inside the windows' event handlers, which the message loop catches.</summary>
    Protected ReadOnly _handlerErrors As New List(Of Exception)
    Private ReadOnly _onHandlerError As Threading.ThreadExceptionEventHandler = Sub(s, e) _handlerErrors.Add(e.Exception)
    Private ReadOnly _collectHandlerErrors As Boolean

    Protected Sub New(folderPrefix As String, Optional collectHandlerErrors As Boolean = False)
        _dir = Path.Combine(Path.GetTempPath(), folderPrefix & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(_dir)
        UseSettingsFolder(Path.Combine(_dir, "settings"))
        VAt.Pblc.LogFolderPath = Path.Combine(_dir, "log")

        _collectHandlerErrors = collectHandlerErrors
        If _collectHandlerErrors Then AddHandler Application.ThreadException, _onHandlerError

        ' The start's "no licence key" message box is closed as it comes.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.Modal Then f.Close()
                Next
            End Sub
        closer.Start()
        _form = VAt.MainFormAction.MainForm
        _form.Show()
        closer.Stop()
        Application.DoEvents()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        _form.Close()
        Application.DoEvents()
        If _collectHandlerErrors Then RemoveHandler Application.ThreadException, _onHandlerError
        Try
            Directory.Delete(_dir, True)
        Catch
        End Try
    End Sub

#Region "helpers"
    ''' <summary>Points every settings file of the program into the folder (made here).</summary>
    Public Shared Sub UseSettingsFolder(settings As String)
        Directory.CreateDirectory(settings)
        VAt.Pblc.InfMainFormPath = Path.Combine(settings, "MainForm.json")
        VAt.Pblc.InfInitialSettingsFormPath = Path.Combine(settings, "InitialSettingsForm.json")
        VAt.Pblc.InfAbtFormPath = Path.Combine(settings, "configABT.json")
        VAt.Pblc.InfConterFormPath = Path.Combine(settings, "configConterDraw.json")
        VAt.Pblc.InfTrackVectorFormPath = Path.Combine(settings, "configVectorDraw.json")
        VAt.Pblc.InfTsVectorFormPath = Path.Combine(settings, "DrawTsVector.json")
        VAt.Pblc.InfDischargeFormPath = Path.Combine(settings, "configDischarge.json")
        VAt.Pblc.InfPictureOutputFormPath = Path.Combine(settings, "PicOutputForm.json")
    End Sub

    ''' <summary>Ticks the output items (and clears every other one), as on the output tabs.</summary>
    Protected Sub TickOutputs(ParamArray names() As String)
        For Each tabButton In {"Button_CheckChange_Mesh", "Button_CheckChange_Vector", "Button_CheckChange_Sensor"}
            For Each box In AllControls(Find(Of Control)(tabButton).Parent).OfType(Of CheckBox)()
                box.Checked = False
            Next
        Next
        For Each name In names
            Dim box = Find(Of CheckBox)(name)
            Assert.True(box.Enabled, name)
            box.Checked = True
        Next
    End Sub

    Protected Function Find(Of T As Control)(name As String) As T
        Return Child(Of T)(_form, name)
    End Function

    Protected Shared Function Child(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    Protected Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Protected Function FindItem(name As String) As ToolStripItem
        Return AllControls(_form).OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.Find(name, True)).First()
    End Function

    ''' <summary>A mouse click; PerformClick does nothing on a button that takes no focus, as
    ''' Button_ReCalculate (PictureButton).</summary>
    Protected Shared Sub Click(button As Button)
        GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(button, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>What the program wrote to its log (its Catch blocks log every exception).</summary>
    Protected Function LogText() As String
        Dim folder = VAt.Pblc.LogFolderPath
        If Not Directory.Exists(folder) Then Return ""
        Return String.Join("", Directory.GetFiles(folder).Select(Function(f) File.ReadAllText(f)))
    End Function

    ''' <summary>Writes the file, lists its folder, selects it and presses Read.</summary>
    Protected Sub ReadFile(pd0 As Pd0TestFile, fileName As String)
        Dim folder = Path.Combine(_dir, "data")
        Directory.CreateDirectory(folder)
        pd0.Write(Path.Combine(folder, fileName))
        _form.OpenDataFolder(folder)
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        Dim row = Enumerable.Range(0, grid.RowCount).Single(Function(r) CStr(grid(1, r).Value) = fileName)
        grid.CurrentCell = grid(0, row)
        Find(Of Button)("Read").PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The pixels of an image (as PNG), to tell two drawings apart.</summary>
    Protected Shared Function Pixels(image As Drawing.Image) As String
        Using ms As New MemoryStream
            image.Save(ms, Drawing.Imaging.ImageFormat.Png)
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

    ''' <summary>True when the image holds pixels of more than one colour.</summary>
    Protected Shared Function IsDrawn(img As Drawing.Image) As Boolean
        If img Is Nothing Then Return False
        Dim bmp As New Drawing.Bitmap(img)
        Dim first = bmp.GetPixel(0, 0)
        For x = 0 To bmp.Width - 1 Step 3
            For y = 0 To bmp.Height - 1 Step 3
                If bmp.GetPixel(x, y) <> first Then Return True
            Next
        Next
        Return False
    End Function
#End Region

End Class
