Option Explicit On

Imports System.IO

''' <summary>
''' The main window's start and end: its constructor, Load (settings objects, the window's own
''' lists and labels, the licence check and the two overlay windows) and FormClosing, and the
''' handlers that other windows call by name.
''' </summary>
Partial Public Class _MainForm

    ''' <summary>
    ''' Screen DPI over 96, set when the window loads: 1.0 at 96 dpi, 1.25 at 120 dpi.
    ''' </summary>
    Public DpiScale As Single

    ''' <summary>
    ''' State of the batch worker, read by the batch loop (_mdlClicAction.BatchOutput.vb) between files.
    ''' </summary>
    Friend _workerSyncMode As WorkerSyncModeType

    ''' <summary>
    ''' The USB licence key, read once when the window loads.
    ''' </summary>
    Private ReadOnly _dongle As New FormMain_Dongle

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

    End Sub

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Using g As Graphics = CreateGraphics()
            DpiScale = g.DpiX / 96.0F
        End Using

        '   ライセンス確認
        ' Before the overlays are made: they attach their save/copy menu only when licensed.
        _dongle.Update()
        _mdlClicAction.fragLisence = (_dongle.Level <> FormMain_Dongle.Lv.IsNone)

        '   設定情報
        LoadSettingsInfo()

        '   画面初期化
        InitializeFileInfo()
        InitializeParametorInfo()
        InitializeTrackVectorInfo()
        InitializeSelectLayerInfo()
        InitializeSelectEnsembleStart()
        InitializeSelectEnsembleEnd()
        DisplayToolStripButton()

        ' The order of the items is the SelectedIndex that DisplaySelectFolerFiles and
        ' ValidateFileExtention test: 0 PD0/000, 1 STA, 2 LTA, 3 ENX, 4 ENS, 5 ENR, 6 all files.
        ComboBox_Extention.Items.Clear()
        ComboBox_Extention.Items.Add(My.Resources.TEXT_COMBOBOX_EXTENTION_PD0)
        ComboBox_Extention.Items.Add(My.Resources.TEXT_COMBOBOX_EXTENTION_STA)
        ComboBox_Extention.Items.Add(My.Resources.TEXT_COMBOBOX_EXTENTION_LTA)
        ComboBox_Extention.Items.Add(My.Resources.TEXT_COMBOBOX_EXTENTION_ENX)
        ComboBox_Extention.Items.Add(My.Resources.TEXT_COMBOBOX_EXTENTION_ENS)
        ComboBox_Extention.Items.Add(My.Resources.TEXT_COMBOBOX_EXTENTION_ENR)
        ComboBox_Extention.Items.Add(My.Resources.TEXT_COMBOBOX_EXTENTION_ALL)
        ComboBox_Extention.SelectedIndex = 0

        ' Saved settings are shown on the controls. Without them the controls keep their designer
        ' defaults, which are read into MainFormInfo below (a new MainFormInfoClass only holds
        ' placeholders: every radio button of a group checked, the texts empty).
        If UseSavedMainFormSettings() Then MainFormAction.Item2UI()

        ' UI2Item writes the negative-value cut into DischargeFormInfo on every load, so it must
        ' exist from the start; without a saved one cfgDischarge builds its defaults from the
        ' controls set above, as when a flux file is opened.
        If UseSavedMainFormSettings() AndAlso File.Exists(Pblc.InfDischargeFormPath) Then
            myFnc.File2Item(Pblc.InfDischargeFormPath)
        Else
            cfgDischarge.InitializeFormSettings()
        End If
        If Not UseSavedMainFormSettings() Then MainFormAction.UI2Item()

        '   分布図・流向点の上に重ねるフォーム
        _mdlClicAction._ensScrollForm = New SelectBarActionForm
        _mdlClicAction._ensScrollForm.Owner = Me
        _mdlClicAction._trackPointForm = New SelectPointActionForm
        _mdlClicAction._trackPointForm.Owner = Me

        ' From here on the window's own change events act on what the user does.
        SetAllControlEventFromForm(Me)

        If _mdlClicAction.fragLisence = False Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_CAUTION_KeyNone1 & vbNewLine & My.Resources.TEXT_MESSAGE_CAUTION_KeyNone2,
                            My.Resources.MSGBOX_USB_TITLE1, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ''' <summary>
    ''' Each settings object is read back from the file it is saved to (those saved at closing only
    ''' when the start-up choice asks for them); otherwise its Initialize routine (or the class's own
    ''' defaults) gives it the defaults.
    ''' </summary>
    Private Sub LoadSettingsInfo()

        If File.Exists(Pblc.InfInitialSettingsFormPath) Then
            myFnc.File2Item(Pblc.InfInitialSettingsFormPath)
        Else
            Pblc.InitialSettingsFormInfo = New InitialSettingsFormInfoClass
        End If

        If UseSavedMainFormSettings() AndAlso File.Exists(Pblc.InfConterFormPath) Then
            myFnc.File2Item(Pblc.InfConterFormPath)
        Else
            MainFormAction.InitializeConterInfoClass()
        End If

        If UseSavedMainFormSettings() AndAlso File.Exists(Pblc.InfTrackVectorFormPath) Then
            myFnc.File2Item(Pblc.InfTrackVectorFormPath)
        Else
            MainFormAction.InitializeTrackVectorInfoClass()
        End If

        If UseSavedMainFormSettings() AndAlso File.Exists(Pblc.InfTsVectorFormPath) Then
            myFnc.File2Item(Pblc.InfTsVectorFormPath)
        Else
            MainFormAction.InitializeTrackVectorTimeseriesInfoClass()
        End If

        If File.Exists(Pblc.InfPictureOutputFormPath) Then
            myFnc.File2Item(Pblc.InfPictureOutputFormPath)
        Else
            MainFormAction.InitializePictureOutputInfoClass()
        End If

        myFnc.InitializeAbtConfigItem()

        If UseSavedMainFormSettings() Then
            myFnc.File2Item(Pblc.InfMainFormPath)
        Else
            Pblc.MainFormInfo = New MainFormInfoClass
        End If

    End Sub

    ''' <summary>
    ''' The last session's settings (the main window's, the contour, vector, time-series vector,
    ''' discharge and ABT settings) are read at start only when the start-up choice of the
    ''' initial settings asks for them; "Reset to defaults" starts from the designer defaults.
    ''' </summary>
    Private Function UseSavedMainFormSettings() As Boolean
        Return Pblc.InitialSettingsFormInfo.StartupAction = StartupActionType.PreviewExitSettings AndAlso File.Exists(Pblc.InfMainFormPath)
    End Function

    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The main window's and the drawing, discharge and ABT settings are saved where the next start
        ' reads them back, when the start-up choice asks for them.
        MainFormAction.UI2Item()
        myFnc.Item2File(Pblc.InfMainFormPath, Pblc.MainFormInfo)
        myFnc.Item2File(Pblc.InfConterFormPath, Pblc.ConterInfo)
        myFnc.Item2File(Pblc.InfTrackVectorFormPath, Pblc.TrackVectorInfo)
        myFnc.Item2File(Pblc.InfTsVectorFormPath, Pblc.TsVectorFormInfo)
        myFnc.Item2File(Pblc.InfDischargeFormPath, Pblc.DischargeFormInfo)
        myFnc.Item2File(Pblc.InfAbtFormPath, Pblc.AbtFormInfo)
    End Sub

    ''' <summary>
    ''' Redraws both views of the main window: the track/vector map and the selected contour.
    ''' </summary>
    Public Sub reDrawMain()
        If _mdlClicAction.TextMode = True OrElse _mdlClicAction.IsOpenBinaryFile = True Then
            ' Files without a track (BT, GGA, VTG) have no map layers to redraw.
            If CanRedrawTrackVector() Then MainFormAction.RedrawTrackVector()
            _mdlClicAction.DrawConterPicture()
            If _mdlClicAction._ensScrollForm IsNot Nothing AndAlso _mdlClicAction._ensScrollForm.Visible Then
                _mdlClicAction._ensScrollForm.RedrawForm()
            End If
        End If
    End Sub

#Region "Picture panels"
    ''' <summary>
    ''' Shows or hides the track map panel.
    ''' </summary>
    Private Sub ToolStripButton_VisibleTrack_Click(sender As Object, e As EventArgs) Handles ToolStripButton_VisibleTrack.Click
        SplitContainer_Picture.Panel1Collapsed = Not SplitContainer_Picture.Panel1Collapsed
        ' One panel stays shown, as SplitContainer keeps it on Windows.
        If SplitContainer_Picture.Panel1Collapsed Then SplitContainer_Picture.Panel2Collapsed = False
        ChangePicturePanelVisible()
    End Sub

    ''' <summary>
    ''' Shows or hides the contour panel; the real-time mode dialog calls it by this name.
    ''' </summary>
    Friend Sub ToolStripButton_VisibleConter_Click(sender As Object, e As EventArgs) Handles ToolStripButton_VisibleConter.Click
        SplitContainer_Picture.Panel2Collapsed = Not SplitContainer_Picture.Panel2Collapsed
        If SplitContainer_Picture.Panel2Collapsed Then SplitContainer_Picture.Panel1Collapsed = False
        ChangePicturePanelVisible()
    End Sub

    ''' <summary>
    ''' Shows both panels.
    ''' </summary>
    Private Sub ToolStripButton_VisibleAll_Click(sender As Object, e As EventArgs) Handles ToolStripButton_VisibleAll.Click
        SplitContainer_Picture.Panel1Collapsed = False
        SplitContainer_Picture.Panel2Collapsed = False
        ChangePicturePanelVisible()
    End Sub
#End Region

End Class

Partial Public Module MainFormAction

    ''' <summary>
    ''' The main window: the same instance as _MainForm (My.Forms._MainForm), which MyApplication
    ''' opens at start.
    ''' </summary>
    Public ReadOnly Property MainForm As _MainForm
        Get
            Return My.Forms._MainForm
        End Get
    End Property

End Module
