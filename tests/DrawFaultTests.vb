Imports System.Windows.Forms

''' <summary>
''' Faults met from the program's start in the drawing and its outputs: a bed-load vector file
''' written with bottom track as the tracking source read back in text mode, and the mesh TcoZ
''' output on a first run with locked settings.
''' </summary>
<Collection("MainForm")>
Public Class DrawFaultTests
    Inherits MainWindowTestBase

    Private ReadOnly _data As String

    Public Sub New()
        MyBase.New("VAtDraw_")
        _data = Path.Combine(_dir, "data")
        Directory.CreateDirectory(_data)
    End Sub

    Public Overrides Sub Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f IsNot _form AndAlso f.Owner IsNot _form Then f.Dispose()
        Next
        MyBase.Dispose()
    End Sub

    Private Shadows Function LogText() As String
        Dim folder = VAt.Pblc.LogFolderPath
        If Not Directory.Exists(folder) Then Return ""
        Dim text = String.Join("", Directory.GetFiles(folder).Select(Function(f) File.ReadAllText(f)))
        Directory.Delete(folder, True)
        Return text
    End Function

    ''' <summary>Lists the folder, selects the file and presses Read.</summary>
    Private Sub OpenFile(folder As String, fileName As String)
        _form.OpenDataFolder(folder)
        Dim grid = Find(Of DataGridView)("DataGridView_FileList")
        Dim row = Enumerable.Range(0, grid.RowCount).Single(Function(r) CStr(grid(1, r).Value) = fileName)
        grid.CurrentCell = grid(0, row)
        grid.Rows(row).Selected = True
        Find(Of Button)("Read").PerformClick()
        Application.DoEvents()
    End Sub

    Private Sub OpenSurvey(pd0 As Pd0TestFile)
        pd0.Write(Path.Combine(_data, "survey.PD0"))
        OpenFile(_data, "survey.PD0")
        Assert.True(VAt._mdlClicAction.IsOpenBinaryFile)
    End Sub

    ''' <summary>Ticks only the named output items, and no picture.</summary>
    Private Shadows Sub TickOutputs(ParamArray names() As String)
        MyBase.TickOutputs(names)
        For Each f In GetType(VAt.PictureOutputInfoClass).GetFields().Where(Function(x) x.Name.StartsWith("IsSelectOutput"))
            f.SetValue(VAt.Pblc.PictureOutputInfo, False)
        Next
    End Sub

    <Fact>
    Public Sub BedLoadFileExportedWithBottomTrackReadsBackAgainstTheGnssTrack()
        ' Bottom track stays the tracking source, as at the start; the bed moves east.
        Dim pd0 As New Pd0TestFile With {.Count = 12, .WithGga = True}
        pd0.EditBlocks = Sub(i, blocks)
                             Pd0TestFile.Put16(blocks.Single(Function(b) b(0) = 0 AndAlso b(1) = 6), 24, -(1000 - 200))
                         End Sub
        OpenSurvey(pd0)
        Assert.True(Find(Of RadioButton)("RadioButton_TrackingSource_BottomTrack").Checked)
        TickOutputs("CheckBox_VectorOutput_MovingObserve_QuicksandSpeed")
        Dim bed = Path.Combine(_form.ExecuteFileOutput(), "Vector", "survey_Bed.Tvec")
        Dim log = LogText()
        Assert.True(log = "", log)

        Find(Of CheckBox)("CheckBox_TextModeSelect").Checked = True
        Find(Of ComboBox)("ComboBox_Extention").SelectedIndex = 6
        OpenFile(Path.GetDirectoryName(bed), Path.GetFileName(bed))

        Assert.True(VAt._mdlClicAction.IsOpenTextFile)
        log = LogText()
        Assert.True(log = "", log)
        Assert.True(Find(Of RadioButton)("RadioButtonDrawGGA").Checked)
        Assert.True(IsDrawn(Find(Of PictureBox)("PictureBox_TrackVector").Image))
    End Sub

    <Fact>
    Public Sub TcoZOutputOfTheFirstRunWithLockedSettingsIsWrittenFromTheFourBeams()
        ' Locked settings keep the window's choices; on the first run these are the designer's.
        Assert.True(Find(Of RadioButton)("RadioButton_MeshOutput_TcoZ_4Beam").Checked)
        VAt.Pblc.InitialSettingsFormInfo.SettingsLock = True
        Try
            OpenSurvey(New Pd0TestFile With {.Count = 12, .WithGga = True})
            TickOutputs("CheckBox_MeshOutput_TcoZ")
            Dim mesh = Path.Combine(_form.ExecuteFileOutput(), "Mesh")
            Dim log = LogText()
            Assert.True(log = "", log)
            Assert.Single(Directory.GetFiles(mesh, "*.TcoZ"))
        Finally
            VAt.Pblc.InitialSettingsFormInfo.SettingsLock = False
        End Try
    End Sub

End Class
