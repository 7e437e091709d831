Imports System.Windows.Forms

''' <summary>
''' J1: the main window starts as MyApplication opens it (My.Forms._MainForm) and sets itself up.
''' </summary>
Public Class MainFormStartTests

    <Fact>
    Public Sub MainFormStartsUnlicensedWithItsListsAndOverlays()
        ' Settings are read from and saved to a folder of this run, not the machine's.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "VAtStart_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        VAt.Pblc.InfMainFormPath = Path.Combine(dir, "MainForm.json")
        VAt.Pblc.InfInitialSettingsFormPath = Path.Combine(dir, "InitialSettingsForm.json")
        VAt.Pblc.InfAbtFormPath = Path.Combine(dir, "configABT.json")
        VAt.Pblc.InfConterFormPath = Path.Combine(dir, "configConterDraw.json")
        VAt.Pblc.InfTrackVectorFormPath = Path.Combine(dir, "configVectorDraw.json")
        VAt.Pblc.InfTsVectorFormPath = Path.Combine(dir, "DrawTsVector.json")
        VAt.Pblc.InfDischargeFormPath = Path.Combine(dir, "configDischarge.json")
        VAt.Pblc.InfPictureOutputFormPath = Path.Combine(dir, "PicOutputForm.json")

        ' The start tells that no licence key was found in a message box; it is noted and closed.
        Dim boxTitles As New List(Of String)
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.Modal Then
                        boxTitles.Add(f.Text)
                        f.Close()
                    End If
                Next
            End Sub
        closer.Start()

        Dim form As VAt._MainForm = VAt.MainFormAction.MainForm
        Try
            form.Show()
            closer.Stop()

            Assert.False(VAt._mdlClicAction.fragLisence)
            Assert.Equal(1, boxTitles.Count)

            Dim extention = CType(form.Controls.Find("ComboBox_Extention", True).Single(), ComboBox)
            Assert.Equal(7, extention.Items.Count)
            Assert.Equal(0, extention.SelectedIndex)

            Dim fileInfo = CType(form.Controls.Find("DataGridView_FileInfo", True).Single(), DataGridView)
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
            closer.Stop()
            form.Close()
            Directory.Delete(dir, True)
        End Try
    End Sub

End Class
