' Holds the discharge settings dialog's load, close and change handling. Most handlers copy the
' changed control's value or choice to the matching control on _MainForm, then, unless
' _isInitialize is set, call configDischargeAction.UI2Item, switch _MainForm.TabControl_FileList
' to tab 1 (reference and compass settings) or tab 2 (bottom-tracking and noise settings), and
' call Me.Activate. Load runs the setup chain, builds the output file name, runs
' calcDischarge(True) and sets IsCalculatedWaterFlux, which the tracking-source handler later
' checks before recalculating. The shared flags _isInitialize, IsMainWorking, IsOtherMainWorking,
' externalChange and FragOpecDischage gate which handlers act. A user close hides the form, so the
' same instance and its control values are reused the next time it is shown.
Imports System.IO


Partial Public Class cfgDischarge
    Inherits System.Windows.Forms.Form

#Region "CONTROLS"

    ''' <summary>
    ''' Declared WithEvents so that handlers in this partial class can bind to its events with
    ''' Handles clauses.
    ''' </summary>
    Public WithEvents TextBox_AverageParticleSize As ModifiedTextBox

#End Region

#Region "MEMBER VARIABLES"

    'ÉVÅ[É_ÉäÉìÉO

    'ÉãÅ[ÉpÉxà íuïÑê≥

#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' Each of these four properties converts its backing field with CInt on read. If a field holds
    ''' a non-integer type, the value is rounded to the nearest integer, and halves go to the even
    ''' neighbour (2.5 reads as 2, 3.5 as 4).
    ''' </summary>
    Public Property PG4() As Integer
        Get
            Return CInt(_PG4)
        End Get
        Set(ByVal value As Integer)
            _PG4 = value
        End Set
    End Property

    Public Property Corri() As Integer
        Get
            Return CInt(_Corri)
        End Get
        Set(ByVal value As Integer)
            _Corri = value
        End Set
    End Property

    Public Property MaxVelocity() As Integer
        Get
            Return CInt(_MaxVelocity)
        End Get
        Set(ByVal value As Integer)
            _MaxVelocity = value
        End Set
    End Property

    Public Property ErrorVelocity() As Integer
        Get
            Return CInt(_ErrorVelocity)
        End Get
        Set(ByVal value As Integer)
            _ErrorVelocity = value
        End Set
    End Property
#End Region

#Region "FORM METHODS"

    ' Hide the form instead of closing it when the user clicks the [x] button.
    Private Sub configDischarge_closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An error raised by any of the three End…Select calls below is ignored and the next line
        ' still runs. This includes a NullReferenceException when _trackPointForm is Nothing, so
        ' the flags are reset and the close handling finishes anyway.
        On Error Resume Next
        ' Ends the map line-selection modes, including the track-linear mode that
        ' Button_Linear_ForMap starts, so none stays active after this form is gone.
        _mdlClicAction._trackPointForm.EndQuayLineSelect()
        _mdlClicAction._trackPointForm.EndTrackLinearLineSelect(True)
        _mdlClicAction._trackPointForm.EndAxisFlowLineSelect(True)
        'ÉoÉìÉhïöêÆèëÇ´çûÇ›äJén
        _isInitialize = False
        'ÉoÉìÉhïöêÆêßå‰ÉtÉâÉOÇÉIÉt
        FragOpecDischage = False
        ' Only a user close is cancelled. Any other CloseReason, such as an application exit or a
        ' Windows shutdown, lets the form really close, and the FormClosed handler below then
        ' runs.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Handles FormClosed despite its name, so it runs only when the close above was not cancelled.
    ''' It unchecks both shoreline-for-map boxes.
    ''' </summary>
    Private Sub configDischarge_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.CheckBox_GetLeftShoreLineForMap.Checked = False
        Me.CheckBox_GetRightShoreLineForMap.Checked = False

        'ÉoÉìÉhïöêÆèëÇ´çûÇ›äJén
        _isInitialize = False
    End Sub

    Private Sub configDischarge_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The order matters: the main form's discharge pattern is set first, then the controls and
        ' calculation values are initialised, and only after that is the data copied in.
        SetMainFormDischargePattern()

        InitializeFormSettings() 'êßå‰èâä˙âª
        InitializeCalcValue() 'åvéZínèâä˙âª

        Dim folderName As String
        ' Skipped entirely in text mode. Otherwise each data set that is not Nothing is copied,
        ' finalData before AverageData, so when both exist CopyArrayData runs twice.
        If Not _MainForm.CheckBox_TextModeSelect.Checked Then
            If finalData IsNot Nothing Then
                CopyArrayData(finalData.VelSW, finalData.WaterFlux)
            End If

            If AverageData IsNot Nothing Then
                CopyArrayData(AverageData.VelSW, AverageData.WaterFlux)
            End If

        End If

        ' QCalcInfo runs before Item2UI and InitializeControlEnabled. Item2UI is the counterpart
        ' of the UI2Item call that the change handlers below make.
        QCalcInfo()
        configDischargeAction.Item2UI()

        InitializeControlEnabled()

        _MainForm.TabControl_FileList.SelectedIndex = 1

        ' Example: a BinFPath folder named run01 gives "run01_DischargeResult_" followed by 14
        ' timestamp digits, year through seconds. An empty path, a missing folder, or a path
        ' ending in a separator (for which Path.GetFileName returns "") makes the name start with
        ' "_DischargeResult_".
        folderName = String.Empty
        If Not String.IsNullOrWhiteSpace(BinFPath) AndAlso Directory.Exists(BinFPath) Then
            folderName = Path.GetFileName(BinFPath)
        End If
        TextBox_OutputFileName.Text = String.Format("{0}_DischargeResult_{1:yyyyMMddHHmmss}", folderName, DateTime.Now)

        _MainForm.TabControl_Conter.SelectedIndex = 10
        ' Set before the first calcDischarge call. Kouseki_CheckedChangedaction recalculates
        ' discharge only while this flag is True.
        IsCalculatedWaterFlux = True
        calcDischarge(True)
        ' The discharge log is written only when at least one ensemble exists; zero or a negative
        ' count skips it.
        If 0 < TotalEnsNum Then
            configDischargeAction.OutputDischargeLog()
        End If

        ' Runs after every control has been filled, with the demo-mode restriction applied
        ' afterwards when fragLisence is False.
        SetAllControlEventFromForm(Me)
        If Not fragLisence Then
            MainFormAction.DemoMode()
        End If

        Activate()
        ' From here on, every handler gated on Not _isInitialize pushes its change to the main
        ' form and runs UI2Item. The close handlers also clear this flag.
        _isInitialize = False
        StartPosition = FormStartPosition.Manual
        ' Puts the form at the top-left corner of the screen each time it loads.
        Location = New Point(0, 0)
        ' Marks the dialog as in use. The FormClosing handler clears it again, including when the
        ' close only hides the form.
        FragOpecDischage = True
    End Sub

    'ÉÅÉCÉìâÊñ ÇÃÉâÉWÉIÉ{É^Éìè¨ÇéùÇ¬TrueÉtÉâÉOÇï‘Ç∑
    Public Sub setFromMain()

        ' Checks the first main-form radio button that is found checked, in this order, and checks
        ' the matching one here. If none is checked, the local selection stays as it is.
        If _MainForm.RadioB_SW_EnsOrthogonal.Checked Then
            RadioButton_SW_orthogonalEns.Checked = True
        ElseIf _MainForm.RadioB_SW_sectionOrthogonal.Checked Then
            RadioButton_SW_orthogonal.Checked = True
        ElseIf _MainForm.RadioButton_SW_Ave.Checked Then
            RadioButton_SW_AveDir.Checked = True
        ElseIf _MainForm.RadioButton_SW_ManualFix.Checked Then
            RadioButton_SW_ManualFix.Checked = True
        ElseIf _MainForm.RadioButton_SW_Mag.Checked Then
            RadioButton_SW_Mag.Checked = True
        ElseIf _MainForm.RadioButton_SW_28.Checked Then
            RadioButton_SW_28.Checked = True

        End If

        ' NumericUpDown.Value throws ArgumentOutOfRangeException if the main form's value lies
        ' outside this control's Minimum–Maximum range.
        NumericUpDown_TSW_ManualFixed.Value = _MainForm.NumericUpDown_SW_ManualFixed.Value
    End Sub

#End Region 'FORM METHODS

#Region "Form METHODS of DISCHARGE"

    ''' <summary>
    ''' CheckedChanged fires for the radio button that is being unchecked as well as the one being
    ''' checked. Testing sender.Checked makes WaterRef_CheckedChangedaction run once per switch, and
    ''' never while the form is initialising.
    ''' </summary>
    Private Sub RadioButton_Settings_Reference_BT_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Q_Reference_BT.CheckedChanged
        If CType(sender, RadioButton).Checked AndAlso Not _isInitialize Then
            If RadioButton_Q_Reference_BT.Checked Then
                WaterRef_CheckedChangedaction()
            End If
        End If
    End Sub

    Private Sub RadioButton_Settings_Reference_OuterGNSS_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Q_Reference_OuterGGA.CheckedChanged
        If CType(sender, RadioButton).Checked AndAlso Not _isInitialize Then
            If RadioButton_Q_Reference_OuterGGA.Checked Then
                WaterRef_CheckedChangedaction()
            End If
        End If
    End Sub

    Private Sub RadioButton_Settings_Reference_OuterVTG_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Q_Reference_OuterVTG.CheckedChanged
        If CType(sender, RadioButton).Checked AndAlso Not _isInitialize Then
            If RadioButton_Q_Reference_OuterVTG.Checked Then
                WaterRef_CheckedChangedaction()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by the three reference radio buttons. The first checked button in Select Case order
    ''' decides which main-form reference is checked.
    ''' </summary>
    Private Sub WaterRef_CheckedChangedaction()
        IsMainWorking = False

        ' The main form is updated only when bottom-track or GGA data is present; Or evaluates
        ' both flags. UI2Item and the tab switch below run either way.
        If HasBottomTrackData = True Or HasGGAsomething = True Then
            Select Case True
                '----------BT----------
                Case RadioButton_Q_Reference_BT.Checked
                    _MainForm.RadioButton_Settings_Reference_BT.Checked = True

                    '----------OuterGNSS----------
                Case RadioButton_Q_Reference_OuterGGA.Checked
                    _MainForm.RadioButton_Settings_Reference_OuterGGA.Checked = True

                    '----------Outer VTG----------
                Case RadioButton_Q_Reference_OuterVTG.Checked
                    _MainForm.RadioButton_Settings_Reference_OuterVTG.Checked = True
            End Select
        End If

        '----------ÉtÉHÅ[ÉÄèoóÕ----------
        configDischargeAction.UI2Item()

        'ÉÅÉCÉìâÊñ ïîìô
        _MainForm.TabControl_FileList.SelectedIndex = 1
        Me.Activate()

    End Sub

    ''' <summary>
    ''' Acts only when a cfgDischarge is among Application.OpenForms, the sender became checked, and
    ''' IsMainWorking is False. The three other tracking-source handlers use the same gate.
    ''' </summary>
    Private Sub RadioButton_Q_BottomTrack_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Q_BottomTrack.CheckedChanged
        If Application.OpenForms.OfType(Of cfgDischarge)().Any AndAlso CType(sender, RadioButton).Checked AndAlso IsMainWorking = False Then
            If RadioButton_Q_BottomTrack.Checked Then
                Kouseki_CheckedChangedaction()
            End If
        End If
    End Sub

    Private Sub RadioButton_Q_OuterGGA_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Q_OuterGGA.CheckedChanged
        If Application.OpenForms.OfType(Of cfgDischarge)().Any AndAlso CType(sender, RadioButton).Checked AndAlso IsMainWorking = False Then
            If RadioButton_Q_OuterGGA.Checked Then
                Kouseki_CheckedChangedaction()
            End If
        End If
    End Sub

    Private Sub RadioButton_Q_OuterVTG_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Q_OuterVTG.CheckedChanged
        If Application.OpenForms.OfType(Of cfgDischarge)().Any AndAlso CType(sender, RadioButton).Checked AndAlso IsMainWorking = False Then
            If RadioButton_Q_OuterVTG.Checked Then
                Kouseki_CheckedChangedaction()
            End If
        End If
    End Sub

    Private Sub RadioButton_Q_InnerGGA_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Q_InnerGGA.CheckedChanged
        If Application.OpenForms.OfType(Of cfgDischarge)().Any AndAlso CType(sender, RadioButton).Checked AndAlso IsMainWorking = False Then
            If RadioButton_Q_InnerGGA.Checked Then
                Kouseki_CheckedChangedaction()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the tracking source to the main form, then optionally recalculates.
    ''' ReCalculateAction is passed True when either the average-analysis or the moving-average box
    ''' on the main form is checked.
    ''' </summary>
    Private Sub Kouseki_CheckedChangedaction()
        IsMainWorking = False

        Select Case True
            '----------BottomTrack----------
            Case RadioButton_Q_BottomTrack.Checked
                _MainForm.RadioButton_TrackingSource_BottomTrack.Checked = True

            Case RadioButton_Q_OuterGGA.Checked

                _MainForm.RadioButton_TrackingSource_OuterGGA.Checked = True

            Case RadioButton_Q_InnerGGA.Checked

                _MainForm.RadioButton_TrackingSource_InnerGGA.Checked = True

            Case RadioButton_Q_OuterVTG.Checked

                _MainForm.RadioButton_TrackingSource_OuterVTG.Checked = True
        End Select

        If CheckBox_TrackLinear.Checked Or _MainForm.CheckBox_BedloadVel.Checked Then
            ReCalculateAction(_MainForm.CheckBox_Analysis_Average.Checked OrElse _MainForm.CheckBox_Average_Move.Checked)
        End If

        ' IsCalculatedWaterFlux is set True in Load, so after the form has loaded a change of
        ' tracking source also reruns calcDischarge(True).
        If IsCalculatedWaterFlux Then
            calcDischarge(True)
        End If


        If Not _isInitialize Then
            '----------ÉtÉHÅ[ÉÄèoóÕ----------
            configDischargeAction.UI2Item()

            'ÉÅÉCÉìâÊñ ïîìô
            _MainForm.TabControl_FileList.SelectedIndex = 1
            Me.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Calls ChangeCompassSourceControlEnabled before the main form's compass source is changed.
    ''' The whole handler is skipped while _isInitialize is set.
    ''' </summary>
    Private Sub RadioButton_CompassSource_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Settings_ADCPCompass.CheckedChanged, RadioButton_Settings_GNSSCompass.CheckedChanged
        If CType(sender, RadioButton).Checked AndAlso Not _isInitialize Then
            '----------ÉtÉHÅ[ÉÄèoóÕ----------
            ChangeCompassSourceControlEnabled()

            Select Case True
                '----------ADCP----------
                Case RadioButton_Settings_ADCPCompass.Checked
                    _MainForm.RadioButton_Settings_ADCPCompass.Checked = True

                    '----------GNSS----------
                Case RadioButton_Settings_GNSSCompass.Checked
                    _MainForm.RadioButton_Settings_GNSSCompass.Checked = True
            End Select

            If Not _isInitialize Then
                '----------ÉtÉHÅ[ÉÄèoóÕ----------
                configDischargeAction.UI2Item()

                'ÉÅÉCÉìâÊñ ïîìô
                _MainForm.TabControl_FileList.SelectedIndex = 1
                Me.Activate()
            End If
        End If
    End Sub

#End Region


#Region "Form METHODS of COMPASS & MISALIGNMENTS"


    ''' <summary>
    ''' Unlike the compass-source handler, ChangeCompassSourceControlEnabled runs on every
    ''' CheckedChanged, including for the button being unchecked and during initialisation. The
    ''' inner-compass choice maps to the main form's InnerCompassAuto button.
    ''' </summary>
    Private Sub RadioButton_Settings_ADCPCompassSubItem_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Settings_InnerCompass.CheckedChanged, RadioButton_Settings_Magnetic.CheckedChanged
        '----------ÉtÉHÅ[ÉÄèoóÕ----------
        ChangeCompassSourceControlEnabled()

        If CType(sender, RadioButton).Checked Then
            Select Case True
                '----------Inner compass----------
                Case RadioButton_Settings_InnerCompass.Checked
                    _MainForm.RadioButton_Settings_InnerCompassAuto.Checked = True

                    '----------Magnetic----------
                Case RadioButton_Settings_Magnetic.Checked
                    _MainForm.RadioButton_Settings_Magnetic.Checked = True
            End Select

            If Not _isInitialize Then
                '----------ÉtÉHÅ[ÉÄèoóÕ----------
                configDischargeAction.UI2Item()

                'ÉÅÉCÉìâÊñ ïîìô
                _MainForm.TabControl_FileList.SelectedIndex = 1
                Me.Activate()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Giving this field focus brings tab 1 forward on the main form, then returns activation to
    ''' this dialog.
    ''' </summary>
    Private Sub NumericUpDown_Settings_Magnetic_Enter(sender As Object, e As EventArgs) Handles NumericUpDown_Settings_Magnetic.Enter
        If Not _isInitialize Then
            _MainForm.TabControl_FileList.SelectedIndex = 1
            Me.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the value to the main form on each change. A full recalculation happens only in the
    ''' Validated handler below.
    ''' </summary>
    Private Sub NumericUpDown_Settings_Magnetic_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Settings_Magnetic.ValueChanged
        If Not IsCanExecuteEvent(Me, sender, False, False) Then Exit Sub
        _MainForm.Numeric_Henkaku.Value = NumericUpDown_Settings_Magnetic.Value
        If Not _isInitialize Then
            '----------ïœçXèàóù----------
            If IsOpenBinaryFile AndAlso CheckBox_TrackLinear.Checked = False Then
                ' Stores only the change since BeforeValue as Single, so the track can be redrawn
                ' without a full recalculation; for example 7.5 → 8.0 stores 0.5. This runs only
                ' when a binary file is open and track linear is off.
                MagneticWkValue = Convert.ToSingle(NumericUpDown_Settings_Magnetic.Value - NumericUpDown_Settings_Magnetic.BeforeValue)
                classDrawTrackVector.DrawTrackVector(False)

                '----------ãrèÓïÒï\é¶íÜÇ»ÇÁçƒï`âÊÇ∑ÇÈ----------
                If _trackPointForm IsNot Nothing AndAlso _trackPointForm.Visible Then _trackPointForm.RedrawForm()
            End If

            '----------ÉtÉHÅ[ÉÄèoóÕ----------
            _MainForm.TabControl_FileList.SelectedIndex = 1
            Me.Activate()
        End If
    End Sub

    Private Sub NumericUpDown_Settings_Magnetic_Validated(sender As Object, e As EventArgs) Handles NumericUpDown_Settings_Magnetic.Validated
        ' IsOtherMainWorking stays True for the whole commit. The Finally block resets it on the
        ' early Exit Sub paths and on exceptions as well.
        IsOtherMainWorking = True
        Try
            ' Nothing is recalculated when the value was not edited or no binary file is open.
            If NumericUpDown_Settings_Magnetic.IsModified = False Then Exit Sub

            If IsOpenBinaryFile = False Then Exit Sub

            'UIìÆìIÉ`ÉFÉbÉNÉçÅ[Éh
            configDischargeAction.UI2Item()

            '----------ÇªÇÃÇ‹Ç‹çƒåvéZ----------
            MagneticWkValue = 0
            ' MagneticWkValue is zeroed first, so the difference stored by ValueChanged is cleared
            ' once the change is committed.
            ReCalculateAction(False)
        Finally
            IsOtherMainWorking = False
        End Try
    End Sub

    Private Sub NumericUpDown_Settings_Offset_Enter(sender As Object, e As EventArgs) Handles NumericUpDown_Settings_Offset.Enter
        If Not _isInitialize Then
            _MainForm.TabControl_FileList.SelectedIndex = 1
            Me.Activate()
        End If
    End Sub

    Private Sub NumericUpDown_Settings_Offset_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Settings_Offset.ValueChanged
        If Not IsCanExecuteEvent(Me, sender, False, False) Then Exit Sub

        _MainForm.Numeric_GNSScompas_Offset.Value = NumericUpDown_Settings_Offset.Value


        If Not _isInitialize Then
            'UIìÆìIÉ`ÉFÉbÉNÉçÅ[Éh
            configDischargeAction.UI2Item()


            'ÉÅÉCÉìâÊñ ïîìô
            _MainForm.TabControl_FileList.SelectedIndex = 1
            Me.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached elsewhere. The main form's
    ''' misalignment mode follows the inner-compass radio button, not this checkbox's state: inner
    ''' compass gives any-ensemble, anything else gives bulk, and both main-form buttons are set
    ''' explicitly.
    ''' </summary>
    Private Sub CheckBox_Reference_AnyEns_CheckedChanged(sender As Object, e As EventArgs)
        If Not IsCanExecuteEvent(Me, sender, False, False) Then Exit Sub


        If RadioButton_Settings_InnerCompass.Checked Then
            _MainForm.RadioButton_Settings_MisalignmentBulk.Checked = False
            _MainForm.RadioButton_Settings_MisalignmentAnyEns.Checked = True
        Else
            _MainForm.RadioButton_Settings_MisalignmentBulk.Checked = True
            _MainForm.RadioButton_Settings_MisalignmentAnyEns.Checked = False
        End If

        If Not _isInitialize Then
            'UIìÆìIÉ`ÉFÉbÉNÉçÅ[Éh
            configDischargeAction.UI2Item()


            'ÉÅÉCÉìâÊñ ïîìô
            _MainForm.TabControl_FileList.SelectedIndex = 1
            Me.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause. TryParse leaves Lat and Lng at 0 when the main form's text does not
    ''' parse.
    ''' </summary>
    Private Sub LinkLabel_Settings_Magnetic_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim LocateSite As String

        Dim Lat, Lng As Double


        Double.TryParse(_MainForm.TextBoxLatSW.Text, Lat)

        Double.TryParse(_MainForm.TextBoxLngSW.Text, Lng)

        ' The first site opens only when a binary file is open and ValidateJapanLocation rejects
        ' the coordinates. Otherwise, including when no binary file is open, the second site
        ' opens.
        If IsOpenBinaryFile AndAlso Not (MainFormAction.ValidateJapanLocation(Lat, Lng)) Then
            LocateSite = "http://www.geosats.com/magdecli.html"
        Else
            LocateSite = "https://vldb.gsi.go.jp/sokuchi/geomag/menu_04/index.html"
        End If
        System.Diagnostics.Process.Start(LocateSite)

        If Not _isInitialize Then
            '----------ÉtÉHÅ[ÉÄèoóÕ----------
            'ÉÅÉCÉìâÊñ ïîìô
            _MainForm.TabControl_FileList.SelectedIndex = 1
            Me.Activate()
        End If
    End Sub

    Private Sub TextBox_Settings_Offset_Sensor_Enter(sender As Object, e As EventArgs) Handles TextBox_Settings_Offset_Sensor.Enter
        If Not _isInitialize Then
            _MainForm.TabControl_FileList.SelectedIndex = 1
            Me.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Copies the text to the main form on every keystroke. UI2Item and the recalculation wait for
    ''' Validated.
    ''' </summary>
    Private Sub TextBox_Settings_Offset_Sensor_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Settings_Offset_Sensor.TextChanged
        If Not IsCanExecuteEvent(Me, sender, False, False) Then Exit Sub


        _MainForm.TextBox_kissui.Text = TextBox_Settings_Offset_Sensor.Text
        If Not _isInitialize Then
            '----------ÉtÉHÅ[ÉÄèoóÕ----------
            'ÉÅÉCÉìâÊñ ïîìô
            _MainForm.TabControl_FileList.SelectedIndex = 1
            Me.Activate()
        End If
    End Sub

    Private Sub TextBox_Settings_Offset_Sensor_Validated(sender As Object, e As EventArgs) Handles TextBox_Settings_Offset_Sensor.Validated
        IsOtherMainWorking = True
        Try
            ' Runs UI2Item and ReCalculateAction(False) only when the text was edited. Unlike the
            ' magnetic handler, it does not require an open binary file.
            If TextBox_Settings_Offset_Sensor.IsModified = False Then Exit Sub

            'UIìÆìIÉ`ÉFÉbÉNÉçÅ[Éh
            configDischargeAction.UI2Item()

            'ÇªÇÃÇ‹Ç‹çƒåvéZ
            ReCalculateAction(False)
        Finally
            IsOtherMainWorking = False
        End Try
    End Sub

    Private Sub Button_ShowNoiseFilter_Click(sender As Object, e As EventArgs) Handles Button_ShowNoiseFilter.Click


        ' Shows the noise filter with this form as owner, then brings tab 2 forward on the main
        ' form.
        Noise_removal.Show(Me)

        If Not _isInitialize Then
            '----------ÉtÉHÅ[ÉÄèoóÕ----------
            'ÉÅÉCÉìâÊñ ïîìô
            _MainForm.TabControl_FileList.SelectedIndex = 2
            Me.Activate()
        End If
    End Sub

#End Region 'Form METHODS of COMPASS & MISALIGNMENTS

#Region "Form METHODS of BOTTOM-TRACKING"

    Private Sub CheckBox_TrackLinear_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_TrackLinear.CheckedChanged
        If Not IsCanExecuteEvent(Me, sender, False, False) Then Exit Sub

        ' The main form's checkbox follows this one before UI2Item runs, so both forms agree when
        ' the items are read back.
        _MainForm.CheckBox_TrackLinear.Checked = CheckBox_TrackLinear.Checked


        If Not _isInitialize Then
            'UIìÆìIÉ`ÉFÉbÉNÉçÅ[Éh
            configDischargeAction.UI2Item()

            'ÉÅÉCÉìâÊñ ïîìô
            _MainForm.TabControl_FileList.SelectedIndex = 2
            Me.Activate()
        End If
    End Sub


    Private Sub RadioButton_TrackLinear_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_TrackLinear_Manual.CheckedChanged, RadioButton_TrackLinear_Auto.CheckedChanged
        ' Leaves for the button being unchecked, and for every change while externalChange is
        ' True. This handler does not use IsCanExecuteEvent.
        If Not CType(sender, RadioButton).Checked OrElse externalChange Then Exit Sub
        Select Case True
            Case RadioButton_TrackLinear_Auto.Checked
                _MainForm.RadioButton_TrackLinear_Auto.Checked = True
            Case RadioButton_TrackLinear_Manual.Checked
                _MainForm.RadioButton_TrackLinear_Manual.Checked = True
        End Select

        If Not _isInitialize Then
            'ÉtÉHÅ[ÉÄèoóÕ
            configDischargeAction.UI2Item()
            'ÉÅÉCÉìâÊñ ïîìô
            _MainForm.TabControl_FileList.SelectedIndex = 2
            Me.Activate()
        End If
    End Sub

    Private Sub NumericUpDown_Linear_ManualFixed_Enter(sender As Object, e As EventArgs) Handles NumericUpDown_Linear_ManualFixed.Enter
        If Not _isInitialize Then
            _MainForm.TabControl_FileList.SelectedIndex = 2
            Me.Activate()
        End If
    End Sub

    Private Sub NumericUpDown_Linear_ManualFixed_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Linear_ManualFixed.ValueChanged
        If Not IsCanExecuteEvent(Me, sender, False, False) Then Exit Sub

        ' Assigning to the main form's NumericUpDown throws if the value is outside that control's
        ' range.
        _MainForm.NumericUpDown_Linear_ManualFixed.Value = NumericUpDown_Linear_ManualFixed.Value
        If Not _isInitialize Then
            '----------ïœçXèàóù----------
            'UIìÆìIÉ`ÉFÉbÉNÉçÅ[Éh
            configDischargeAction.UI2Item()

            'ÉÅÉCÉìâÊñ ïîìô
            _MainForm.TabControl_FileList.SelectedIndex = 2
            Me.Activate()
        End If
    End Sub

    Private Sub Button_Linear_ForMap_Click(sender As Object, e As EventArgs) Handles Button_Linear_ForMap.Click
        ' Button_Linear_ForMap keeps its own Checked state, so each click toggles track-linear
        ' line selection on the map. The FormClosing handler also ends that selection mode.
        Button_Linear_ForMap.Checked = Not Button_Linear_ForMap.Checked
        If Button_Linear_ForMap.Checked Then
            _trackPointForm.BeginTrackLinearLineSelect(True)
        Else
            _trackPointForm.EndTrackLinearLineSelect(True)
        End If

        If Not _isInitialize Then
            'ÉÅÉCÉìâÊñ ïîìô
            _MainForm.TabControl_FileList.SelectedIndex = 2
            Me.Activate()
        End If
    End Sub

#End Region 'Form METHODS of BOTTOM-TRACKING


End Class
