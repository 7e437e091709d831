Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Real-time mode in bathymetry: the window's timer reads the newest file of the folder
''' again, and the depth-and-track-only path follows the ensembles added to it.
''' </summary>
<Collection("MainForm")>
Public Class RealTimeTests
    Inherits MainWindowTestBase

    Public Sub New()
        MyBase.New("VAtRealTime_")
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

    <Fact>
    Public Sub BathymetryModeWithTheTrackColouredByEchoDrawsTheShipAndDragsTheMap()
        ' Coloured by echo (as the vector settings set it), the track that bathymetry mode draws
        ' holds fewer locations than the range the map's overlay shows.
        Dim pd0 As New Pd0TestFile With {.Count = 5, .WithGga = True}
        ReadFile(pd0, "live.PD0")
        VAt.Pblc.TrackVectorInfo.IsUseTrackLineABT = True
        VAt._mdlClicAction.RTM_bathyMode = True
        VAt._mdlClicAction.boo_realtimemode = True
        Try
            Using stream As New FileStream(Path.Combine(_dir, "data", "live.PD0"), FileMode.Append)
                For i = 5 To 8
                    stream.Write(pd0.EnsembleBytes(i), 0, pd0.EnsembleBytes(i).Length)
                Next
            End Using
            VAt._mdlRealTimeMode.startRealTimeMode()
            Dim log = LogText()
            Assert.True(log = "", log)
            ' A press beside the track still drags the map.
            Dim sw = Find(Of TextBox)("TextBox_X_SW").Text
            Dim overlay = VAt._mdlClicAction._trackPointForm
            Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
            GetType(VAt.SelectPointActionForm).GetMethod("MouseDownPicturebox", flags).Invoke(overlay, New Object() {100, 20})
            GetType(VAt.SelectPointActionForm).GetMethod("MouseMovePicturebox", flags).Invoke(overlay, New Object() {200, 20})
            GetType(VAt.SelectPointActionForm).GetMethod("ViewForm_MouseUp", flags).Invoke(overlay, New Object() {Nothing, New MouseEventArgs(MouseButtons.Left, 1, 200, 20, 0)})
            Assert.NotEqual(sw, Find(Of TextBox)("TextBox_X_SW").Text)
        Finally
            VAt.Pblc.TrackVectorInfo.IsUseTrackLineABT = False
            VAt._mdlClicAction.boo_realtimemode = False
            VAt._mdlClicAction.RTM_bathyMode = False
        End Try
    End Sub

End Class
