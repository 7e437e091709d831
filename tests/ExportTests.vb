Imports System.Globalization
Imports System.Windows.Forms

''' <summary>
''' The exports of the main window from its start, on files the user opened: the file output of
''' the ticked Mesh, Vector and Sensor items with its pictures, read back in text mode; the
''' picture output alone; the batch output of every ticked file. The toolbar buttons
''' end in message boxes (and the batch starts from DialogBatchStart), so the routines behind them
''' are run as the buttons run them. Then the rules the exports rest on.
''' </summary>
<Collection("MainForm")>
Public Class ExportTests
    Inherits MainWindowTestBase

    Private ReadOnly _data As String

    Public Sub New()
        MyBase.New("VAtExport_")
        _data = Path.Combine(_dir, "data")
        Directory.CreateDirectory(_data)
    End Sub

    Public Overrides Sub Dispose()
        ' The windows the picture output opened only hide when closed; they go for the next test.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f IsNot _form AndAlso f.Owner IsNot _form Then f.Dispose()
        Next
        MyBase.Dispose()
    End Sub

#Region "helpers"
    ''' <summary>Brings the tab pages holding the control to the front, as the user's click does.</summary>
    Private Sub ShowTabOf(control As Control)
        Dim p As Control = control
        While p IsNot Nothing
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
            p = p.Parent
        End While
        Application.DoEvents()
    End Sub

    ''' <summary>Lists the folder, selects the file and presses Read.</summary>
    Private Sub OpenFile(folder As String, fileName As String)
        _form.OpenDataFolder(folder)
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        Dim names = Enumerable.Range(0, grid.RowCount).Select(Function(r) CStr(grid(1, r).Value)).ToList()
        Dim row = names.IndexOf(fileName)
        Assert.True(row >= 0, fileName & " is listed in " & String.Join(", ", names))
        grid.CurrentCell = grid(0, row)
        grid.Rows(row).Selected = True
        ShowTabOf(grid)
        Find(Of Button)("Read").PerformClick()
        Application.DoEvents()
    End Sub

    Private Function OpenSurvey(pd0 As Pd0TestFile, fileName As String) As String
        Dim filePath = pd0.Write(Path.Combine(_data, fileName))
        OpenFile(_data, fileName)
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
        Assert.Equal("", LogText())
        Return filePath
    End Function

    ''' <summary>
    ''' A mouse click on a radio button: the mouse goes down on it, which the program notes as the
    ''' user's, and the click checks it (and the program recalculates with it).
    ''' </summary>
    Private Sub UserChecks(name As String)
        Dim button = Find(Of RadioButton)(name)
        ShowTabOf(button)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(Control).GetMethod("OnMouseDown", flags).Invoke(button, {New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)})
        button.Checked = True
        GetType(Control).GetMethod("OnMouseUp", flags).Invoke(button, {New MouseEventArgs(MouseButtons.Left, 1, -5, -5, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>Opens an exported file as the user does: text mode, all extensions, Read.</summary>
    Private Sub OpenTextFile(filePath As String)
        Dim textMode = Find(Of CheckBox)("CheckBox_TextModeSelect")
        If Not textMode.Checked Then textMode.Checked = True
        Find(Of ComboBox)("ComboBox_Extention").SelectedIndex = 6
        OpenFile(Path.GetDirectoryName(filePath), Path.GetFileName(filePath))
        Assert.True(VAt._mdlClicAction.IsOpenTextFile)
        Assert.Equal("", LogText())
    End Sub

    ''' <summary>Chooses the pictures as cfgOutput stores them.</summary>
    Private Shared Sub ChoosePictures(ParamArray fields() As String)
        Dim info = VAt.Pblc.PictureOutputInfo
        For Each f In GetType(VAt.PictureOutputInfoClass).GetFields().Where(Function(x) x.Name.StartsWith("IsSelectOutput"))
            f.SetValue(info, fields.Contains(f.Name))
        Next
        info.OutputExtention = VAt.Pblc.OutputFileExtentionType.PNG
    End Sub

    ''' <summary>What the program logged (its load and output routines log every exception).</summary>
    Private Shadows Function LogText() As String
        Dim folder = VAt.Pblc.LogFolderPath
        If Not Directory.Exists(folder) Then Return ""
        Dim text = String.Join("", Directory.GetFiles(folder).Select(Function(f) File.ReadAllText(f)))
        Directory.Delete(folder, True)
        Return text
    End Function

    ''' <summary>The rows under "$Data" after the column row, split at the commas.</summary>
    Private Shared Function DataRows(filePath As String) As List(Of String())
        Dim lines = File.ReadAllLines(filePath).SkipWhile(Function(l) l <> "$Data").Skip(2)
        Return lines.Where(Function(l) l <> "").Select(Function(l) l.Split(","c)).ToList()
    End Function

    Private Shared Function Header(filePath As String, key As String) As String
        Dim line = File.ReadAllLines(filePath).TakeWhile(Function(l) l <> "$Data").First(Function(l) l.StartsWith(key & ","))
        Return line.Substring(key.Length + 1)
    End Function

    ''' <summary>The program's own instance of the window (My.Forms), which its routines fill.</summary>
    Private Shared Function DefaultForm(name As String) As Form
        Dim flags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public
        Dim forms = GetType(VAt._MainForm).Assembly.GetType("VAt.My.MyProject").GetProperty("Forms", flags).GetValue(Nothing)
        Return CType(forms.GetType().GetProperty(name).GetValue(forms), Form)
    End Function

    Private Shared Function Copy(Of T)(values As T) As T
        Return CType(CType(CObj(values), Array).Clone(), T)
    End Function
#End Region

    ' ---- the exports run from the window -------------------------------------------------------

    <Fact>
    Public Sub FileOutputWritesTheTickedFilesUnderTheNamedFolderAndTheyReadBackInTextMode()
        OpenSurvey(New Pd0TestFile With {.Count = 12, .WithGga = True}, "survey.PD0")
        TickOutputs("CheckBox_MeshOutput_EarthLocation_TcoN", "CheckBox_VectorOutput_MovingObserve_Layers",
                    "CheckBox_SensorOutput_BasicData")
        ChoosePictures("IsSelectOutputConN")
        Find(Of TextBox)("TextBox_OutputSubtitle").Text = " A "
        Dim velN = Copy(VAt.ClassGetData.GetVelocityN())
        Dim depth = Copy(VAt.Pblc.finalData.BT_Ave)
        Dim cells = VAt.Pblc.finalData.NumberCell

        Dim folder = _form.ExecuteFileOutput()

        Assert.Equal(Path.Combine(_data, "survey_A"), folder)
        Assert.Equal("", LogText())
        Dim tcoN = Path.Combine(folder, "Mesh", "survey_A.TcoN")
        Assert.Equal({"survey_A.TcoN"}, Directory.GetFiles(Path.Combine(folder, "Mesh")).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal(Enumerable.Range(1, cells).Select(Function(c) $"survey_A_{c:000}.Tvec"),
                     Directory.GetFiles(Path.Combine(folder, "Vector")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
        Assert.Equal(12, DataRows(Path.Combine(folder, "Sensor", "survey_A_Temp.csv")).Count)
        Assert.Equal({"survey_TcoN.png"}, Directory.GetFiles(Path.Combine(folder, "Image")).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal(12, DataRows(tcoN).Count)

        ' The mesh file reads back as the north velocity contour it was made from.
        OpenTextFile(tcoN)
        Assert.Equal(12, VAt.Pblc.TotalEnsNum)
        Assert.Equal(CInt(VAt.Pblc.ConterTabType.North), Find(Of TabControl)("TabControl_Conter").SelectedIndex)
        ' Its rows run from the start bank, each with its ensemble number.
        Dim back = VAt.Pblc.finalData
        Assert.Equal(Enumerable.Range(1, 12), back.RealEns.OrderBy(Function(n) n))
        For i = 0 To 11
            Dim ens = back.RealEns(i) - 1
            Assert.Equal(depth(ens), back.BT_Ave(i), 2)
            For c = 1 To cells
                Assert.Equal(velN(ens, c), back.VelN(i, c), 2)
            Next
        Next

        ' So does a layer's vector file, into its own cell.
        OpenTextFile(Path.Combine(folder, "Vector", "survey_A_003.Tvec"))
        Assert.Equal(12, VAt.Pblc.TotalEnsNum)
        For ens = 0 To 11
            Assert.Equal(velN(ens, 3), VAt.Pblc.finalData.VelN(ens, 3), 2)
        Next
    End Sub

    <Fact>
    Public Sub PictureOutputWritesTheChosenPicturesOfTheOpenFile()
        OpenSurvey(New Pd0TestFile With {.Count = 12, .WithGga = True}, "survey.PD0")
        ChoosePictures("IsSelectOutputConN", "IsSelectOutputConSw", "IsSelectOutputVecTrack", "IsSelectOutputVecTimeseries")
        ' Nothing is ticked on the output tabs: the picture output does not need it.
        TickOutputs()

        Dim imageFolder = _form.ExecutePictureOutput()

        Assert.Equal(Path.Combine(_data, "survey", "Image"), imageFolder)
        Assert.Equal("", LogText())
        Assert.Equal({"survey_TSW.png", "survey_TcoN.png", "survey_VecD.png", "survey_VecT.png"},
                     Directory.GetFiles(imageFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n, StringComparer.Ordinal))
        ' The list keeps one place per picture type (0 north ... 11 track), empty where not chosen.
        Dim paths = VAt.Pblc.OutputPicturePathList
        Assert.Equal(14, paths.Count)
        Assert.Equal(Path.Combine(imageFolder, "survey_TcoN.png"), paths(VAt.Pblc.OutputPictureType.ConteN))
        Assert.Equal("", paths(VAt.Pblc.OutputPictureType.ConteE))
        Assert.Equal(Path.Combine(imageFolder, "survey_VecT.png"), paths(VAt.Pblc.OutputPictureType.TrackVector))
        Assert.Equal(Path.Combine(imageFolder, "survey_VecD.png"), paths(VAt.Pblc.OutputPictureType.TimeseriesVector))
        ' The track map is saved as the window shows it.
        Dim shown = Find(Of PictureBox)("PictureBox_TrackVector").Image
        Using saved = Drawing.Image.FromFile(paths(VAt.Pblc.OutputPictureType.TrackVector))
            Assert.Equal(shown.Size, saved.Size)
        End Using
    End Sub

    <Fact>
    Public Sub BatchOutputWritesEveryTickedFileWithTheWindowsChoices()
        Call New Pd0TestFile With {.Count = 6, .WithGga = True}.Write(Path.Combine(_data, "a.PD0"))
        OpenSurvey(New Pd0TestFile With {.Count = 9, .WithGga = True}, "b.PD0")
        TickOutputs("CheckBox_MeshOutput_EarthLocation_TcoN", "CheckBox_VectorOutput_MovingObserve_VerticalAverage",
                    "CheckBox_SensorOutput_BasicData")
        ChoosePictures("IsSelectOutputConN")

        ' DialogBatchStart shows the ticked files and, on its start button, keeps its choices.
        VAt.DialogBatchStartAction.GetInitializeSettingsPattern()
        VAt.DialogBatchStartAction.DisplayBatchTargetCount()
        Assert.Equal("2", DefaultForm("DialogBatchStart").Controls.Find("Label_BatchCount", True).Single().Text)
        VAt.DialogBatchStartAction.SetInitializeSettingsPattern()
        Assert.True(_form.ExecuteBatchOutput())
        Assert.Equal("", LogText())

        ' Each file's outputs go into the folder of its kind under Batch, named after the file.
        Dim batch = Path.Combine(_data, "Batch")
        Assert.Equal(6, DataRows(Path.Combine(batch, "Mesh", "TcoN", "a.TcoN")).Count)
        Assert.Equal(9, DataRows(Path.Combine(batch, "Mesh", "TcoN", "b.TcoN")).Count)
        Assert.Equal(6, DataRows(Path.Combine(batch, "Vector", "AVE", "a_ave.Tvec")).Count)
        Assert.Equal(9, DataRows(Path.Combine(batch, "Vector", "AVE", "b_ave.Tvec")).Count)
        ' The echo averages every cell, the last included (the test file's echo falls 4 counts a cell).
        Dim echo = New Pd0TestFile().ByteBlock(&H300, 0).Skip(2).Average(Function(v) CDbl(v))
        Assert.All(DataRows(Path.Combine(batch, "Vector", "AVE", "b_ave.Tvec")), Sub(r) Assert.Equal(echo, Double.Parse(r(11), CultureInfo.InvariantCulture), 2))
        Assert.True(File.Exists(Path.Combine(batch, "Sensor", "Head", "b_Temp.csv")))
        Assert.True(File.Exists(Path.Combine(batch, "Image", "TcoN", "b_TcoN.png")))
        ' The settings each file was made with sit beside it.
        Assert.True(File.Exists(Path.Combine(_data, "a.cfg")))
        Assert.True(File.Exists(Path.Combine(_data, "b.cfg")))
        ' The log lists each file with its pictures.
        Dim log = File.ReadAllLines(Directory.GetFiles(_data, "WriteLog_*.csv").Single())
        Assert.Contains($"{Path.Combine(_data, "a.PD0")},{Path.Combine(batch, "Image", "TcoN", "a_TcoN.png")}", log)
        Assert.Contains($"{Path.Combine(_data, "b.PD0")},{Path.Combine(batch, "Image", "TcoN", "b_TcoN.png")}", log)

        ' A batch file reads back like a single one.
        OpenTextFile(Path.Combine(batch, "Mesh", "TcoN", "a.TcoN"))
        Assert.Equal(6, VAt.Pblc.TotalEnsNum)
    End Sub

    ' ---- rules ---------------------------------------------------------------------------------

    <Fact>
    Public Sub Rules_TheSubtitleNamesTheFoldersAndAnOutputNeedsATickedItem()
        OpenSurvey(New Pd0TestFile With {.Count = 6}, "run01.PD0")
        Dim subtitle = Find(Of TextBox)("TextBox_OutputSubtitle")
        subtitle.Text = "   "
        Assert.Equal("run01", VAt.FileOutput.GetOutputFileName())
        Assert.Equal("Batch", VAt.FileOutput.GetBatchFolderName())
        subtitle.Text = " A "
        Assert.Equal("run01_A", VAt.FileOutput.GetOutputFileName())
        Assert.Equal("Batch_A", VAt.FileOutput.GetBatchFolderName())

        TickOutputs()
        Assert.False(VAt.MainFormAction.ValidateOutputSelect())
        TickOutputs("CheckBox_SensorOutput_AttitudeData")
        Assert.True(VAt.MainFormAction.ValidateOutputSelect())
        ' XYZ data needs one of its beams.
        TickOutputs("CheckBox_SensorOutput_XYZData")
        VAt.MainFormAction.ChangeSensorXYZDataEnabled()
        For Each beam In AllControls(_form).OfType(Of CheckBox)().Where(Function(b) b.Name.StartsWith("CheckBox_SensorOutput_XYZData_XYZ_"))
            beam.Checked = False
        Next
        Assert.False(VAt.MainFormAction.ValidateXYZDataSelected())
        Find(Of CheckBox)("CheckBox_SensorOutput_XYZData_XYZ_Beam1").Checked = True
        Assert.True(VAt.MainFormAction.ValidateXYZDataSelected())
    End Sub

    <Fact>
    Public Sub Rules_TheUnitsOfTheExportAreUndoneWhenItIsReadBack()
        OpenSurvey(New Pd0TestFile With {.Count = 8, .WithGga = True}, "survey.PD0")
        UserChecks("RadioButton_Analysis_Unit_Velocity_K")
        UserChecks("RadioButton_Analysis_Unit_Distance_M")
        TickOutputs("CheckBox_MeshOutput_TcoV", "CheckBox_VectorOutput_MovingObserve_Layers")
        ChoosePictures()
        Dim vel = Copy(VAt.ClassGetData.GetVelocity())
        Dim depth = Copy(VAt.Pblc.finalData.BT_Ave)
        Dim cellRange = Copy(VAt.Pblc.finalData.CellRange)

        Dim tcoV = Path.Combine(_form.ExecuteFileOutput(), "Mesh", "survey.TcoV")

        ' The file holds knots and metres and says so.
        Assert.Equal("knot", Header(tcoV, "Velocity unit"))
        Assert.Equal("m", Header(tcoV, "Distance unit"))
        ' Rows are ensembles (numbered from 1 in the first column), columns from the 8th are cells.
        For Each row In DataRows(tcoV)
            Dim ens = Integer.Parse(row(0)) - 1
            Assert.Equal(vel(ens, 1) * 0.01944, Single.Parse(row(7), CultureInfo.InvariantCulture), 3)
            Assert.Equal(depth(ens) / 100, Single.Parse(row(5), CultureInfo.InvariantCulture), 3)
        Next

        ' Read back they are cm/s and the program's depths again.
        OpenTextFile(tcoV)
        Dim back = VAt.Pblc.finalData
        Assert.Equal(8, VAt.Pblc.TotalEnsNum)
        For i = 0 To 7
            Dim ens = back.RealEns(i) - 1
            Assert.Equal(depth(ens), back.BT_Ave(i), 1)
            For c = 1 To back.NumberCell
                If vel(ens, c) < 9999 Then Assert.Equal(vel(ens, c), back.Vel(i, c), 1) Else Assert.Equal(9999.0F, back.Vel(i, c))
            Next
        Next
        For c = 1 To back.NumberCell
            Assert.Equal(cellRange(c), back.CellRange(c), 3)
        Next
        ' So are the depths of a layer's vector file (in metres, by the bottom track).
        OpenTextFile(Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(tcoV)), "Vector", "survey_003.Tvec"))
        For ens = 0 To 7
            Assert.Equal(depth(ens), VAt.Pblc.finalData.BT_Ave(ens), 1)
        Next
    End Sub

    <Fact>
    Public Sub Rules_ThePressureDepthIsWrittenInTheChosenUnit()
        ' 300 decapascals in the variable leader: 0.306 m of fresh water.
        OpenSurvey(New Pd0TestFile With {.Count = 4, .TransducerDepthDm = 3}, "survey.PD0")
        TickOutputs("CheckBox_SensorOutput_WaterPressureSensorData", "CheckBox_MeshOutput_TcoV", "CheckBox_MeshOutput_TABT")
        ChoosePictures()
        Dim folder = _form.ExecuteFileOutput()
        Dim suii = Path.Combine(folder, "Sensor", "survey_Suii.txt")
        Assert.All(DataRows(suii), Sub(r) Assert.Equal("30.6", r(1)))

        UserChecks("RadioButton_Analysis_Unit_Distance_M")
        _form.ExecuteFileOutput()
        Assert.All(DataRows(suii), Sub(r) Assert.Equal("0.306", r(1)))
        ' The mesh files write it beside the bottom-track depth, with the water depth taken from
        ' the bottom track or from the pressure sensor.
        For Each sensorDepth In {False, True}
            If sensorDepth Then
                UserChecks("RadioButton_Settings_WaterCalculation_WaterPressureSensor")
                _form.ExecuteFileOutput()
            End If
            Dim depth = VAt.Pblc.finalData.BT_Ave
            For Each r In {"survey.TcoV", "survey.TABT"}.SelectMany(Function(f) DataRows(Path.Combine(folder, "Mesh", f)))
                Assert.Equal({CStr(depth(CInt(r(0)) - 1) / 100), "0.306"}, r.Skip(5).Take(2))
            Next
        Next
    End Sub

    <Fact>
    Public Sub Rules_AStraightenedTrackWritesItsPointsOnTheLineFromTheFirstFix()
        ' The boat zigzags east; straightened, each track's points go from the first GGA fix along
        ' its line by the along-track steps.
        OpenSurvey(New Pd0TestFile With {.Count = 8, .WithGga = True, .WithVtg = True, .StartLatitude = 35 + 29 / 60,
                   .BoatVelocity = Function(i) New Double() {1000.0, If(i Mod 2 = 0, 300.0, -100.0)}}, "survey.PD0")
        TickOutputs("CheckBox_SensorOutput_XYZData")
        VAt.MainFormAction.ChangeSensorXYZDataEnabled()
        ' The centre point of each ensemble alone, in decimal degrees.
        For Each box In AllControls(_form).OfType(Of CheckBox)().Where(Function(c) c.Name.StartsWith("CheckBox_SensorOutput_XYZData_XYZ_"))
            box.Checked = box.Name.EndsWith("FourPointSpace")
        Next
        Find(Of CheckBox)("CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation").Checked = True
        Find(Of RadioButton)("RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal").Checked = True
        ChoosePictures()
        Find(Of CheckBox)("CheckBox_TrackLinear").Checked = True
        Find(Of CheckBox)("CheckBox_SIMoutput").Checked = True
        Click(Find(Of Button)("Button_ReCalculate"))

        For Each source In {"BottomTrack", "OuterVTG"}
            If source = "OuterVTG" Then UserChecks("RadioButton_TrackingSource_OuterVTG")
            Dim d = VAt.Pblc.finalData
            Dim east = If(source = "OuterVTG", d.ΣVTGdis_E, d.ΣBTdis_E), north = If(source = "OuterVTG", d.ΣVTGdis_N, d.ΣBTdis_N)
            Dim sensor = Path.Combine(_form.ExecuteFileOutput(), "Sensor")
            ' The cross-section file measures along the same track.
            Dim along = If(source = "OuterVTG", d.ΣVTGdis, d.ΣBTdis)
            Assert.Equal(along.Take(8).Select(Function(v) v.ToString("0.00", CultureInfo.InvariantCulture)),
                         File.ReadAllLines(Path.Combine(sensor, "survey_CrossSection.SIM")).Where(Function(l) l.StartsWith("I02")).Select(Function(l) l.Split(","c)(2)))
            Dim rows = File.ReadAllLines(Path.Combine(sensor, "survey_LatLog.csv")) _
                .SkipWhile(Function(l) l <> "$Data").Skip(1).Where(Function(l) l <> "") _
                .Select(Function(l) l.Split(","c).Select(Function(v) Double.Parse(v, CultureInfo.InvariantCulture)).ToArray()).ToList()
            Assert.Equal(8, rows.Count)
            For ens = 1 To 7
                Dim n = (rows(ens)(0) - rows(0)(0)) * 60 * 1852
                Dim e = (rows(ens)(1) - rows(0)(1)) * 60 * 1852 * Math.Cos(rows(0)(0) * Math.PI / 180)
                Assert.InRange(Math.Abs(n - north(ens)) + Math.Abs(e - east(ens)), 0, 0.1)
            Next
        Next
        ' In degrees, minutes and seconds the first fix (GGA 3529.000000 N) keeps its whole minute.
        Find(Of RadioButton)("RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds").Checked = True
        Click(Find(Of Button)("Button_ReCalculate"))
        Dim first = File.ReadAllLines(Path.Combine(_form.ExecuteFileOutput(), "Sensor", "survey_LatLog.csv")).SkipWhile(Function(l) l <> "$Data").ElementAt(1)
        Assert.StartsWith("352900,", first)
    End Sub

    <Fact>
    Public Sub Rules_AnInvalidVtgSpeedLeavesTheGgaBedLoad()
        ' At ensemble 4 the boat goes north (no bottom-track east step, no declination) and the
        ' VTG reads an invalid 999.9 km/h; the bed's velocity against the GGA track (1 m east) is
        ' still found.
        Dim pd0 As New Pd0TestFile With {.Count = 8, .WithGga = True, .WithVtg = True,
            .BoatVelocity = Function(i) If(i = 4, New Double() {0.0, 1000.0}, New Double() {1000.0, 500.0})}
        pd0.EditBlocks = Sub(i, blocks) If i = 4 Then blocks(blocks.FindIndex(Function(b) BitConverter.ToUInt16(b, 0) = &H2102)) =
            Pd0TestFile.TextBlock(&H2102, Pd0TestFile.Nmea("$GPVTG,0.00,T,,M,539.5,N,999.9,K,A"), 45)
        OpenSurvey(pd0, "survey.PD0")
        Find(Of NumericUpDown)("Numeric_Henkaku").Value = 0
        UserChecks("RadioButton_TrackingSource_OuterGGA")
        Assert.InRange(VAt.Pblc.finalData.BedLoadVel_E(4), 90.0F, 110.0F)
    End Sub

    <Fact>
    Public Sub Rules_BedLoadOutputWritesItsVectorsAndTotals()
        ' The bed moves east at 20 cm/s under the boat: the bottom track sees the boat 20 cm/s
        ' slower to the east than the GGA track does.
        Dim pd0 As New Pd0TestFile With {.Count = 12, .WithGga = True}
        pd0.EditBlocks = Sub(i, blocks)
                             Dim bt = blocks.Single(Function(b) b(0) = 0 AndAlso b(1) = 6)
                             Pd0TestFile.Put16(bt, 24, -(1000 - 200))
                         End Sub
        OpenSurvey(pd0, "survey.PD0")
        ' Bed load is measured against the GNSS track.
        UserChecks("RadioButton_TrackingSource_OuterGGA")
        TickOutputs("CheckBox_VectorOutput_MovingObserve_QuicksandSpeed", "CheckBox_MovingObserve_QuicksandAmount")
        Dim particle = Find(Of TextBox)("TextBox_MovingObserve_AveParticleSize")
        ShowTabOf(particle)
        _form.ActiveControl = particle
        particle.Text = "1"
        ChoosePictures()

        Dim vector = Path.Combine(_form.ExecuteFileOutput(), "Vector")

        Assert.Equal("", LogText())
        ' The bed's velocity of each ensemble, against the GNSS track (the first two hold none).
        Dim bedVectors = DataRows(Path.Combine(vector, "survey_Bed.Tvec"))
        Assert.Equal(12, bedVectors.Count)
        Dim speeds = bedVectors.Select(Function(r) Single.Parse(r(7), CultureInfo.InvariantCulture)).ToList()
        Assert.All(speeds.Skip(2), Sub(v) Assert.InRange(v, 20.0F, 40.0F))
        ' The transport of each step and their total, from the same speeds and a 1 mm particle.
        Dim lines = File.ReadAllLines(Path.Combine(vector, "survey_BedLoad.csv"))
        Dim transport = DataRows(Path.Combine(vector, "survey_BedLoad.csv")).Take(12).ToList()
        For i = 0 To 11
            Assert.Equal(speeds(i), Single.Parse(transport(i)(3), CultureInfo.InvariantCulture), 1)
        Next
        Assert.Contains("particle size(mm):1", lines)
        Dim total = Double.Parse(lines.Single(Function(l) l.StartsWith("TotalBedLoadDischarge(m3/s):")).Split(":"c)(1), CultureInfo.InvariantCulture)
        Assert.True(total > 0)
        Assert.Equal(transport.Sum(Function(r) Double.Parse(r(10), CultureInfo.InvariantCulture)), total, 9)
    End Sub

End Class
