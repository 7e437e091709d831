Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Real-time mode in bathymetry (J38): the window's timer reads the newest file of the folder
''' again, and the depth-and-track-only path follows the ensembles added to it.
''' </summary>
<Collection("MainForm")>
Public Class RealTimeTests
    Implements IDisposable

    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "VAtRealTime_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _form As VAt._MainForm

    Public Sub New()
        Directory.CreateDirectory(_dir)
        Dim settings = Path.Combine(_dir, "settings")
        Directory.CreateDirectory(settings)
        VAt.Pblc.InfMainFormPath = Path.Combine(settings, "MainForm.json")
        VAt.Pblc.InfInitialSettingsFormPath = Path.Combine(settings, "InitialSettingsForm.json")
        VAt.Pblc.InfAbtFormPath = Path.Combine(settings, "configABT.json")
        VAt.Pblc.InfConterFormPath = Path.Combine(settings, "configConterDraw.json")
        VAt.Pblc.InfTrackVectorFormPath = Path.Combine(settings, "configVectorDraw.json")
        VAt.Pblc.InfTsVectorFormPath = Path.Combine(settings, "DrawTsVector.json")
        VAt.Pblc.InfDischargeFormPath = Path.Combine(settings, "configDischarge.json")
        VAt.Pblc.InfPictureOutputFormPath = Path.Combine(settings, "PicOutputForm.json")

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

    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Close()
        Application.DoEvents()
        Try
            Directory.Delete(_dir, True)
        Catch
        End Try
    End Sub

    <Fact>
    Public Sub BathymetryModeFollowsAFileThatGrows()
        Dim pd0 As New Pd0TestFile With {.Count = 5, .WithGga = True, .WithVtg = True}
        Dim file = pd0.Write(Path.Combine(_dir, "live.PD0"))
        _form.OpenDataFolder(_dir)
        Dim grid = CType(_form.Controls.Find("DataGridView_FileList", True).Single(), DataGridView)
        grid.CurrentCell = grid(0, 0)
        CType(_form.Controls.Find("Read", True).Single(), Button).PerformClick()
        Application.DoEvents()
        Assert.Equal(5, VAt.Pblc.TotalEnsNum)

        ' What the real-time dialog sets for bathymetry; then the window's timer reads again.
        VAt._mdlClicAction.RTM_Discharge = False
        VAt._mdlClicAction.RTM_bathyMode = True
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
            While _form.TextBox_Ensemble_End.Text <> "9" AndAlso DateTime.Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        Finally
            timer.Stop()
            VAt._mdlClicAction.boo_realtimemode = False
            VAt._mdlClicAction.RTM_bathyMode = False
        End Try

        ' The range and the track (boat positions, degree-minute, from the GGA) reach the added ensembles.
        Assert.Equal(9, VAt.Pblc.TotalEnsNum)
        Assert.Equal("9", _form.TextBox_Ensemble_End.Text)
        Assert.Equal(pd0.TimeOf(8).Second.ToString(), _form.TextBox_Ensemble_End_Second.Text)
        Assert.Equal(9, VAt.Pblc.TrackVectorLocationInfoList.Count)
        Assert.Equal(PD0decord.HFfunctions.HnskDegrees(pd0.PositionOf(8)(0)), VAt.Prcs2.recalc_GgaLat(8), 7)
    End Sub

End Class
