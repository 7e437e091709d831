Imports System.Windows.Forms

''' <summary>
''' The main window starts as MyApplication opens it (My.Forms._MainForm), sets itself up and
''' runs unlicensed; what it saves on closing is read back at the next start.
''' </summary>
<Collection("MainForm")>
Public Class MainFormStartTests
    Implements IDisposable

    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "VAtStart_" & Guid.NewGuid().ToString("N"))

    ''' <summary>Titles of the message boxes the start showed (and that were closed).</summary>
    Private ReadOnly _boxTitles As New List(Of String)

    Public Sub New()
        ' Settings are read from and saved to a folder of this run, not the machine's.
        MainWindowTestBase.UseSettingsFolder(_dir)
        ' No file is open yet, as at a program start (earlier tests leave theirs in the shared fields).
        VAt._mdlClicAction.IsOpenBinaryFile = False
        VAt._mdlClicAction.TextMode = False
        VAt.Pblc.finalData = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>Opens the main window as MyApplication does; the start's message box is closed.</summary>
    Private Function StartMainForm() As VAt._MainForm
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.Modal Then
                        _boxTitles.Add(f.Text)
                        f.Close()
                    End If
                Next
            End Sub
        closer.Start()
        Try
            Dim form As VAt._MainForm = VAt.MainFormAction.MainForm
            form.Show()
            Return form
        Finally
            closer.Stop()
        End Try
    End Function

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    <Fact>
    Public Sub MainFormStartsUnlicensedWithItsListsAndOverlays()
        Dim form = StartMainForm()
        Try
            Assert.False(VAt._mdlClicAction.fragLisence)
            Assert.Equal(1, _boxTitles.Count)

            Dim extention = Find(Of ComboBox)(form, "ComboBox_Extention")
            Assert.Equal(7, extention.Items.Count)
            Assert.Equal(0, extention.SelectedIndex)

            Dim fileInfo = Find(Of DataGridView)(form, "DataGridView_FileInfo")
            Assert.Equal(20, fileInfo.RowCount)
            Assert.False(String.IsNullOrEmpty(CStr(fileInfo(0, 0).Value)))

            Assert.Same(form, VAt._mdlClicAction._trackPointForm.Owner)
            Assert.Same(form, VAt._mdlClicAction._ensScrollForm.Owner)

            Assert.NotNull(VAt.Pblc.MainFormInfo)
            Assert.NotNull(VAt.Pblc.InitialSettingsFormInfo)
            Assert.NotNull(VAt.Pblc.ConterInfo)
            Assert.NotNull(VAt.Pblc.TrackVectorInfo)
            Assert.NotNull(VAt.Pblc.DischargeFormInfo)
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>Picks the start-up choice in the initial settings window and saves it.</summary>
    Private Shared Sub ChooseAtStartup(form As Form, choice As String)
        Dim item = form.Controls.Find("ToolStrip_Horizon", True).OfType(Of ToolStrip)().Single().Items("ToolStripButton_InitSettings")
        item.PerformClick()
        Application.DoEvents()
        Dim window = Application.OpenForms.OfType(Of VAt.cfgInitialSettings)().Single()
        Find(Of RadioButton)(window, choice).Checked = True
        Find(Of Button)(window, "Button_Hozon").PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub SettingsSavedOnClosingComeBackOnlyWhenTheStartUpChoiceAsksForThem()
        Dim form = StartMainForm()
        ChooseAtStartup(form, "RadioButton_PreviewExitValue")
        Find(Of ComboBox)(form, "ComboBox_Extention").SelectedIndex = 6
        ' As the contour and vector settings windows keep a change (north scale 150, margin 50).
        VAt.Pblc.ConterInfo.ConterNorthInfo.ColorInfos(6).Scale = 200
        VAt.Pblc.TrackVectorInfo.MarginUD = 37
        VAt.Pblc.AbtFormInfo.Parametor_SanranKeisu = 12
        form.Close()
        Assert.True(File.Exists(VAt.Pblc.InfMainFormPath))

        Dim again = StartMainForm()
        Assert.NotSame(form, again)
        Assert.Equal(6, Find(Of ComboBox)(again, "ComboBox_Extention").SelectedIndex)
        Assert.Equal(200.0F, VAt.Pblc.ConterInfo.ConterNorthInfo.ColorInfos(6).Scale)
        Assert.Equal(37, VAt.Pblc.TrackVectorInfo.MarginUD)
        Assert.Equal(12.0F, VAt.Pblc.AbtFormInfo.Parametor_SanranKeisu)
        ' "Reset to defaults": the next start leaves the saved settings aside.
        ChooseAtStartup(again, "RadioButton_ResetDefault")
        again.Close()
        Dim third = StartMainForm()
        Try
            Assert.Equal(0, Find(Of ComboBox)(third, "ComboBox_Extention").SelectedIndex)
            Assert.Equal(150.0F, VAt.Pblc.ConterInfo.ConterNorthInfo.ColorInfos(6).Scale)
            Assert.Equal(50, VAt.Pblc.TrackVectorInfo.MarginUD)
            Assert.Equal(10.0F, VAt.Pblc.AbtFormInfo.Parametor_SanranKeisu)
        Finally
            third.Close()
        End Try
    End Sub

End Class
