' Supports the main form's ensemble-selection panel for loaded ADCP measurement files. It derives
' summary values such as minimum cell depth, observation mode and maximum depth range, and keeps
' the start/end scrollbars, text boxes, real-ensemble labels and clock fields in step. It also
' cuts a byte range of ensembles out of a binary file into a new file, resets file state, and adds
' rows to the file list. Ensemble numbers shown to the user are 1-based and are reduced by one
' before indexing per-ensemble arrays such as RealEns, the clock list and EnsIndexList. When a
' child scroll or track form changes the selection, the EnsembleChangeBack handlers copy it onto
' this form, push it to the other visible child forms, and then restore the shared draw range.
Option Explicit On

Imports System.IO
Imports adcp_pd0

Partial Public Class _MainForm
    Inherits System.Windows.Forms.Form

#Region"----- Display Form Label Action Block----------------------------------"
    
    ''' <summary>
    ''' Returns the smallest cell depth found, chosen by ADCPType: 1 checks the fixed sizes 10, 20,
    ''' 40 and 80; 2 scans ChannelMaster cell sizes; any other type uses finalData.DepthCell. If no
    ''' listed size is present, Min throws on the empty list, the Catch swallows it and the result
    ''' stays 0.
    ''' </summary>
    Public Function GetMinDepthCell() As Integer
        Dim retDepth As Integer
        Dim resultText As String = String.Empty
        Try
            Select Case ADCPType

                Case Is = 1
                    'RiverRay
                    Dim depthList As New List(Of Integer)
                    ' Each size is added at most once and only if some ensemble used it. Example:
                    ' values {20, 40, 20} give the list {20, 40} and a result of 20.
                    If Pblc.RawData.ID0000_RiverRayDepthCell.Any(Function(p) p = 10) Then depthList.Add(10)
                    If Pblc.RawData.ID0000_RiverRayDepthCell.Any(Function(p) p = 20) Then depthList.Add(20)
                    If Pblc.RawData.ID0000_RiverRayDepthCell.Any(Function(p) p = 40) Then depthList.Add(40)
                    If Pblc.RawData.ID0000_RiverRayDepthCell.Any(Function(p) p = 80) Then depthList.Add(80)

                    resultText = depthList.Min.ToString
                Case Is = 2
                    'ChannelMaster
                    Dim depthList As New List(Of Integer)
                    ' Walks every (i, j) pair of the 3-D array and reads only third index 2.
                    ' Values outside 2, 6, 12, 24, 48 and 96 are ignored.
                    For countI As Integer = 0 To ClassDRead.RP1200_CellDepthRange.GetLength(0) - 1
                        For countJ = 0 To ClassDRead.RP1200_CellDepthRange.GetLength(1) - 1
                            Select Case ClassDRead.RP1200_CellDepthRange(countI, countJ, 2)
                                Case Is = 2
                                    If depthList.Contains(2) = False Then depthList.Add(2)
                                Case Is = 6
                                    If depthList.Contains(6) = False Then depthList.Add(6)
                                Case Is = 12
                                    If depthList.Contains(12) = False Then depthList.Add(12)
                                Case Is = 24
                                    If depthList.Contains(24) = False Then depthList.Add(24)
                                Case Is = 48
                                    If depthList.Contains(48) = False Then depthList.Add(48)
                                Case Is = 96
                                    If depthList.Contains(96) = False Then depthList.Add(96)
                            End Select
                        Next
                    Next
                    resultText = depthList.Min.ToString
                Case Else
                    resultText = finalData.DepthCell.ToString

            End Select
            ' The text round-trip means a non-numeric DepthCell string also ends in the Catch and
            ' returns 0.
            retDepth = CInt(resultText)
        Catch ex As Exception
        End Try
        Return retDepth

    End Function

    ''' <summary>
    ''' Builds a short mode description. Any NavGGA latitude data overrides everything else with
    ''' "VmDas". Otherwise the text is the mode, an optional ", VB" and the auto/manual flag, e.g.
    ''' "V-ADCP, VB, AutoMode", or the BeamMode text followed by ", Manual".
    ''' </summary>
    Public Function GetObservationMode() As String
        Dim retString As String

        Dim modestr As String = String.Empty
        Dim velocityString As String = String.Empty
        Dim bottomString As String = String.Empty

        ' V-ADCP range data takes priority over BeamMode for the first part.
        If Pblc.RawData.ID4000_VADCP_Vrange IsNot Nothing Then
            modestr = "V-ADCP"
        Else
            modestr = Pblc.BeamMode.ToString
        End If

        If Pblc.RawData.ID4100_VerticalBT_Range IsNot Nothing Then bottomString = ", VB"

        Dim modeStr2 As String = String.Empty
        If Pblc.RawData.ID4401_AutoMode = True Then
            modeStr2 = ", AutoMode"
        Else
            modeStr2 = ", Manual"
        End If

        If Pblc.RawData.ID2000_NavGGA_Lat IsNot Nothing Then
            retString = "VmDas"
        Else
            retString = String.Format("{0}{1}{2}", modestr, bottomString, modeStr2)
        End If
        Return retString
    End Function

    ''' <summary>
    ''' Computes the depth at the centre of the last cell: the first-bin distance, plus half a cell,
    ''' plus one full cell for each cell after the first, all divided by 100. Example: Bin1Distance
    ''' 50, DepthCell 20, NumberCell 10 gives (50 + 10 + 180) / 100 = 2.4.
    ''' </summary>
    Public Function GetMaxDepthRange(mesureData As VAt.processingDataClass) As Double
        Dim binDist As Integer = mesureData.Bin1Distance


        Dim maxTot As Single = 0.0F
        Dim maxNew As Single = 0.0F
        maxNew = (binDist + mesureData.DepthCell / 2.0F + mesureData.DepthCell * (mesureData.NumberCell - 1)) / 100.0F

        ' maxTot starts at 0, so a negative result is returned as 0.
        If maxTot < maxNew Then
            maxTot = maxNew
        End If

        Return maxTot

    End Function
#End Region 'Display Form Label Action Block

#Region "------------- GetData Block----------------------------------------"
    ''' <summary>
    ''' Puts the velocity unit text, taken from the cm radio button's caption, into the header cells
    ''' of parameter rows 0 and 1 through the resource format strings. It does nothing while the
    ''' grid has no rows.
    ''' </summary>
    Private Sub DisplayVelocityUnitLabel()

        Dim UnitCsvValue As String = String.Empty

        UnitCsvValue = RadioButton_Analysis_Unit_Velocity_Cm.Text

        If 0 < DataGridView_ParametorInfo.RowCount Then
            DataGridView_ParametorInfo(0, 0).Value = String.Format(My.Resources.TEXT_LABEL_PARAMETORINFO_AVERAGEVELOCITY, UnitCsvValue)
            DataGridView_ParametorInfo(0, 1).Value = String.Format(My.Resources.TEXT_LABEL_PARAMETORINFO_MAXVELOCITY, UnitCsvValue)
        End If
    End Sub

    ''' <summary>
    ''' Same as the velocity label, but writes the distance unit from the metre radio button into
    ''' column 2 of row 0.
    ''' </summary>
    Private Sub DisplayDistanceUnitLabel()

        Dim UnitCsvValue As String = String.Empty

        UnitCsvValue = RadioButton_Analysis_Unit_Distance_M.Text
        If 0 < DataGridView_ParametorInfo.RowCount Then
            DataGridView_ParametorInfo(2, 0).Value = String.Format(My.Resources.TEXT_FORMAT_MAXDEPTH, UnitCsvValue)
        End If
    End Sub

#End Region 'GetData Block
#Region "------------- Display Ensemble Block-------------------------------"
    ''' <summary>
    ''' Reflects the start scrollbar, whose value is a 1-based ensemble number, into the start text
    ''' box, the real-ensemble label and the date/time boxes. finalData must be loaded first; values
    ''' above TotalEnsNum change nothing.
    ''' </summary>
    Public Sub EnsSelectStart()
        If Pblc.finalData Is Nothing Then Exit Sub
        Dim selectEns As Integer = 0
        selectEns = HScrollBar_Ensemble_Start.Value
        If selectEns <= Pblc.TotalEnsNum Then
            TextBox_Ensemble_Start.Text = selectEns.ToString
            ' Converted to a 0-based index before it is used with RealEns and GetADCPClock.
            selectEns -= 1
            ' The real ensemble number is shown only for unaveraged binary data. With averaging
            ' the scrollbar index does not map one-to-one onto RealEns.
            If CheckBox_Analysis_Average.Checked = False And IsOpenBinaryFile = True Then
                Label_RealEnsemble_Start.Text = Pblc.finalData.RealEns(selectEns).ToString
            End If

            Dim selectClock As DateTime = ClassGetData.GetADCPClock(selectEns)
            TextBox_Ensemble_Start_Year.Text = selectClock.Year.ToString
            TextBox_Ensemble_Start_Month.Text = selectClock.Month.ToString
            TextBox_Ensemble_Start_Day.Text = selectClock.Day.ToString
            TextBox_Ensemble_Start_Hour.Text = selectClock.Hour.ToString
            TextBox_Ensemble_Start_Minute.Text = selectClock.Minute.ToString
            TextBox_Ensemble_Start_Second.Text = selectClock.Second.ToString
        End If
    End Sub

    ''' <summary>
    ''' End-side counterpart of EnsSelectStart. When fragSet28DAnmen is set, the end is forced to
    ''' the last ensemble before anything is read.
    ''' </summary>
    Public Sub EnsSelectEnd()
        If Pblc.finalData Is Nothing Then Exit Sub
        Dim selectEns As Integer = 0
        If fragSet28DAnmen = True Then
            HScrollBar_Ensemble_End.Value = Pblc.TotalEnsNum
        End If
        selectEns = HScrollBar_Ensemble_End.Value
        If selectEns <= Pblc.TotalEnsNum Then
            TextBox_Ensemble_End.Text = selectEns.ToString
            selectEns -= 1
            ' The extra Count check keeps the label from indexing past RealEns. In that case the
            ' label keeps its old text while the clock fields are still updated.
            If IsOpenBinaryFile = True And selectEns < Pblc.finalData.RealEns.Count Then Label_RealEnsemble_End.Text = Pblc.finalData.RealEns(selectEns).ToString

            Dim selectClock As DateTime = ClassGetData.GetADCPClock(selectEns)


            TextBox_Ensemble_End_Year.Text = selectClock.Year.ToString
            TextBox_Ensemble_End_Month.Text = selectClock.Month.ToString
            TextBox_Ensemble_End_Day.Text = selectClock.Day.ToString
            TextBox_Ensemble_End_Hour.Text = selectClock.Hour.ToString
            TextBox_Ensemble_End_Minute.Text = selectClock.Minute.ToString
            TextBox_Ensemble_End_Second.Text = selectClock.Second.ToString
        End If
    End Sub

    ''' <summary>
    ''' Shows how many ensembles the range covers, counting both ends. Example: start 5, end 12
    ''' shows 8. If start is greater than end, the label is left as it was.
    ''' </summary>
    Public Sub DisplaySelectEnsemble()
        Dim selectEnsStart As Integer = 0
        Dim selectEnsEnd As Integer = 0
        ' Unparseable text leaves 0, so an empty start box counts from 0.
        Integer.TryParse(TextBox_Ensemble_Start.Text, selectEnsStart)
        Integer.TryParse(TextBox_Ensemble_End.Text, selectEnsEnd)
        If selectEnsStart <= selectEnsEnd Then
            'InputData NotAveraging
            If TextBox_Ensemble_Start.Visible = True Then
                ' Clamping applies only while the start text box is visible, the non-averaging
                ' layout. In the averaging layout the raw numbers are used.
                If Pblc.TotalEnsNum < selectEnsStart Then selectEnsStart = Pblc.TotalEnsNum
                If Pblc.TotalEnsNum < selectEnsEnd Then selectEnsEnd = Pblc.TotalEnsNum
            End If
            Label_SelectEnsemble.Text = (selectEnsEnd - selectEnsStart + 1).ToString
        End If
    End Sub
    ''' <summary>
    ''' Shows the elapsed clock time between the selected start and end ensembles. In the averaging
    ''' layout the displayed numbers are first mapped back onto the 1..TotalEnsNum range of the
    ''' clock list.
    ''' </summary>
    Public Sub DisplaySelectionTime()
        Dim selectEnsStart As Integer = 0
        Dim selectEnsEnd As Integer = 0
        Integer.TryParse(TextBox_Ensemble_Start.Text, selectEnsStart)
        Integer.TryParse(TextBox_Ensemble_End.Text, selectEnsEnd)
        If selectEnsStart <= selectEnsEnd Then
            'InputData NotAveraging
            If TextBox_Ensemble_Start.Visible = True Then
                If Pblc.TotalEnsNum < selectEnsStart Then selectEnsStart = Pblc.TotalEnsNum
                If Pblc.TotalEnsNum < selectEnsEnd Then selectEnsEnd = Pblc.TotalEnsNum
                'InputData Averaging
            Else
                ' Values inside the leading addLeft margin map to 1, values at or past TotalEnsNum
                ' + addLeft map to the last ensemble, and the rest are shifted down. Example:
                ' addLeft 3, TotalEnsNum 100: 2 becomes 1, 50 becomes 47, 105 becomes 100.
                Dim addLeft As Integer = GetAddLeftEns()
                If selectEnsStart <= addLeft Then
                    selectEnsStart = 1
                ElseIf Pblc.TotalEnsNum + addLeft <= selectEnsStart Then
                    selectEnsStart = Pblc.TotalEnsNum
                Else
                    selectEnsStart -= addLeft
                End If
                If selectEnsEnd <= addLeft Then
                    selectEnsEnd = 1
                ElseIf Pblc.TotalEnsNum + addLeft <= selectEnsEnd Then
                    selectEnsEnd = Pblc.TotalEnsNum
                Else
                    selectEnsEnd -= addLeft
                End If
            End If
            ' Indices are 1-based ensemble numbers, so each one is reduced by one for the clock
            ' array. A start or end of 0 would index -1.
            Dim selectionClockList As DateTime() = ClassGetData.GetADCPClock
            Dim spanSelectionTime As TimeSpan = selectionClockList(selectEnsEnd - 1) - selectionClockList(selectEnsStart - 1)
            ' Example: 1 h 2 min 3 s 450 ms shows as 0d_1h_2m_3.45s, and 5 ms as .00s.
            Label_SelectionTime.Text = String.Format("{0}d_{1}h_{2}m_{3}.{4:D2}s", spanSelectionTime.Days, spanSelectionTime.Hours, spanSelectionTime.Minutes, spanSelectionTime.Seconds, spanSelectionTime.Milliseconds \ 10)
        End If
    End Sub
#End Region 'Display Selection Ensemble Block
#Region "------------- Display Select Bin and column Block--------------------"

    ''' <summary>
    ''' Rebuilds the bin drop-down from CellRange(1..NumberCell), formatted to two decimals, so item
    ''' i stands for CellRange(i + 1). The previously saved SelectBin index is then reapplied.
    ''' </summary>
    Public Sub DisplaySelectBin()

        Dim selectBin As Integer = MainFormInfo.SelectBin
        ComboBox_SelectBin.Items.Clear()
        With ComboBox_SelectBin
            For counter As Integer = 1 To finalData.NumberCell
                .Refresh()
                .Items.Add(String.Format("{0:0.00}", finalData.CellRange(counter)))
            Next
            .DropDownStyle = ComboBoxStyle.DropDown
            ' Clearing the selection first means the following assignment always sets the saved
            ' index anew rather than keeping a stale one.
            .SelectedIndex = -1
        End With
        ' Throws if the saved index is at or beyond the new item count, for example after loading
        ' a file with fewer cells.
        ComboBox_SelectBin.SelectedIndex = selectBin

    End Sub

#End Region 'Display Select Bin Block
#Region "------------- Display contour draw settings Label block--------------"
    ''' <summary>
    ''' Copies the contour drawing flags from ConterInfo onto their check boxes. Setting Checked to
    ''' a different value raises each box's CheckedChanged handler.
    ''' </summary>
    Public Sub DisplayConterDrawSettings()
        CheckBox_DisplaySidelobe.Checked = ConterInfo.CanDrawSidelobeLine
        CheckBox_SideCut.Checked = ConterInfo.CanSidelobeDownCut
        CheckBox_DisplayBottomLine.Checked = ConterInfo.CanDrawBottomLine
        CheckBox_DisplayBottomDraw.Checked = ConterInfo.CanDrawBottomArea
        CheckBox_DisplaySurfaceLine.Checked = ConterInfo.CanDrawSurfaceLine
        CheckBox_DisplayAirMasking.Checked = ConterInfo.CanDrawAirMasking
    End Sub

#End Region 'Display contour draw settings Label block
#Region "-----------ElapsedTime Continue Action block----------------------"
#End Region 'ElapsedTime Continue Action block
#Region "-----------File Cut function block----------------------"

    ''' <summary>
    ''' Checks, in order, that the source file exists, that it is binary, and that both ensemble
    ''' boxes are non-blank and within their scrollbar's Minimum..Maximum. It then requires start
    ''' &lt; end and no averaging. It shows a message, and where relevant focuses the offending box,
    ''' at the first failure. The Boolean result is returned boxed as Object.
    ''' </summary>
    Private Function ValidatePD0Cut() As Object
        If IO.File.Exists(LoadFilePath) = False Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_NOTEXISTS_BASEFILE)
            Return False
        End If
        If IsBinaryFile(LoadFilePath) = False Then
            MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_NO_BINARYFILE, Environment.NewLine, LoadFilePath))
            Return False
        End If
        If String.IsNullOrWhiteSpace(TextBox_Ensemble_Start.Text) = True Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_BLANK_STARTENSEMBLE)
            TextBox_Ensemble_Start.Focus()
            TextBox_Ensemble_Start.SelectAll()
            Return False
        End If

        Dim startEns As Integer = 0
        ' Text that does not parse stays 0, which fails the range check whenever the scrollbar
        ' Minimum is above 0.
        Integer.TryParse(TextBox_Ensemble_Start.Text.Trim, startEns)
        If startEns < HScrollBar_Ensemble_Start.Minimum OrElse HScrollBar_Ensemble_Start.Maximum < startEns Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_BLANK_STARTENSEMBLE)
            TextBox_Ensemble_Start.Focus()
            TextBox_Ensemble_Start.SelectAll()
            Return False
        End If
        If String.IsNullOrWhiteSpace(TextBox_Ensemble_End.Text) = True Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_BLANK_ENDENSEMBLE)
            TextBox_Ensemble_End.Focus()
            TextBox_Ensemble_End.SelectAll()
            Return False
        End If

        Dim endEns As Integer = 0
        Integer.TryParse(TextBox_Ensemble_End.Text.Trim, endEns)
        If endEns < HScrollBar_Ensemble_End.Minimum OrElse HScrollBar_Ensemble_End.Maximum < endEns Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_BLANK_ENDENSEMBLE)
            TextBox_Ensemble_End.Focus()
            TextBox_Ensemble_End.SelectAll()
            Return False
        End If

        ' Rejecting equal values means a cut always spans at least two ensembles.
        If startEns = endEns OrElse endEns < startEns Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_CUTSTART_LOWER_END)
            TextBox_Ensemble_Start.Focus()
            TextBox_Ensemble_Start.SelectAll()
            Return False
        End If

        ' The cut works on raw ensemble positions, so an averaged selection is refused.
        If CheckBox_Analysis_Average.Checked = True Then
            MessageBox.Show(My.Resources.TEXT_MESSAGE_CAUTION_Averaging)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies the bytes of ensembles start..end, taken from the text boxes, into a new file named
    ''' by GetCutFileName. The byte positions come from EnsIndexList, and the new path is returned
    ''' through cutFilePath. Any exception shows an error and returns False, leaving cutFilePath
    ''' unchanged.
    ''' </summary>
    Private Function BinaryCut(ByRef cutFilePath As String) As Boolean
        Dim baseFilePath As String = String.Empty
        Dim outputCutFilePath As String = String.Empty
        Dim cutLength As Long = 0L
        Dim ary As Byte = 0
        Dim startEnsVal As Long = 0L
        Dim endEnsVal As Long = 0L
        Long.TryParse(TextBox_Ensemble_Start.Text.Trim, startEnsVal)
        Long.TryParse(TextBox_Ensemble_End.Text.Trim, endEnsVal)

        ' Converts 1-based text to 0-based EnsIndexList indices. Example: "1" and "10" become 0
        ' and 9. If the start is 0, neither value is shifted.
        If 0L < startEnsVal Then
            startEnsVal -= 1L
            endEnsVal -= 1L
        End If

        baseFilePath = LoadFilePath
        outputCutFilePath = GetCutFileName(LoadFilePath)
        Dim startPos As Integer = 0
        Try
            ' Byte count from the start ensemble's FilePos to the end of the end ensemble.
            ' Example: start FilePos 1000, end FilePos 5000 with EnsLen 800 gives 4800.
            cutLength = Pblc.EnsIndexList(CInt(endEnsVal)).FilePos + Pblc.EnsIndexList(CInt(endEnsVal)).EnsLen - Pblc.EnsIndexList(CInt(startEnsVal)).FilePos

            Using inputStr As New System.IO.FileStream(baseFilePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                ' FileMode.Create makes a new file or truncates an existing one. GetCutFileName
                ' already picks a name that does not exist yet.
                Using outputStr As New System.IO.FileStream(outputCutFilePath, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Write)
                    ' CInt limits the starting offset to Integer range, so a start position past
                    ' about 2 GB overflows and lands in the Catch.
                    startPos = CInt(Pblc.EnsIndexList(CInt(startEnsVal)).FilePos)

                    inputStr.Seek(startPos, IO.SeekOrigin.Begin)

                    Dim counter As Long = 0L
                    ' The loop copies cutLength bytes unless end of file comes first.
                    While counter < cutLength
                        If inputStr.Position = inputStr.Length Then
                            Exit While
                        End If
                        ' ReadByte returns -1 only at end of stream, which the position check
                        ' above rules out. Each value is therefore a real byte.
                        ary = CByte(inputStr.ReadByte())
                        outputStr.WriteByte(ary)
                        counter += 1L
                    End While
                End Using
            End Using

            cutFilePath = outputCutFilePath
            Return True
        Catch exp As Exception
            MessageBox.Show(My.Resources.TEXT_MESSAGE_ERROR_CUTOUTPUT)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds "&lt;name&gt;_cut&lt;ext&gt;" next to the source file. If that exists, it tries
    ''' "_cut_1", "_cut_2" and so on by recursion until it finds a free name. Example: data.pd0
    ''' gives data_cut.pd0, then data_cut_1.pd0.
    ''' </summary>
    Private Function GetCutFileName(ByVal baseFilePath As String, Optional no As Integer = 0) As String
        Dim cutNameAdd As String = String.Empty
        If no = 0 Then
            cutNameAdd = "_cut"
        Else
            cutNameAdd = String.Format("_cut_{0}", no)
        End If
        Dim cutFilePath As String = IO.Path.Combine(IO.Path.GetDirectoryName(baseFilePath), IO.Path.GetFileNameWithoutExtension(baseFilePath) & cutNameAdd & IO.Path.GetExtension(baseFilePath))
        If IO.File.Exists(cutFilePath) Then
            Return GetCutFileName(baseFilePath, no + 1)
        Else
            Return cutFilePath
        End If
    End Function

    ''' <summary>
    ''' Returns the last file-list row whose column 1 text starts with the target's name without
    ''' extension, or -1 if none does. A prefix match also hits longer names, so "data" matches
    ''' "data_cut.pd0".
    ''' </summary>
    Private Function GetFileListTargetFileNameLastIndex(targetFileName As String) As Integer
        Dim targetIndex As Integer = -1

        Dim targetFileNameBase As String = Path.GetFileNameWithoutExtension(targetFileName)
        Dim targetFileExtension As String = String.Empty
        For counter As Integer = 0 To DataGridView_FileList.RowCount - 1
            If DataGridView_FileList(1, counter).Value.ToString.StartsWith(targetFileNameBase) Then
                targetIndex = counter
            End If
        Next
        Return targetIndex
    End Function


#End Region 'File Cut function block
#Region "-----------ResetFileInfomation block---------------------------"

    ''' <summary>
    ''' Returns the form to its no-file state. It clears grid values, layers and thickness choices,
    ''' disposes every contour and track image, hides the track and ensemble-scroll forms, resets
    ''' the ensemble selectors and counters, and finally clears all processing data.
    ''' </summary>
    Public Sub ResetFileInfo()

        TextBox_SelectFileName.Text = My.Resources.TEXT_SELECTFILE_INITIAL

        ' Only value columns 1 and 3 are cleared, so the label columns keep their headers.
        For counter As Integer = 0 To DataGridView_ParametorInfo.RowCount - 1
            DataGridView_ParametorInfo(1, counter).Value = String.Empty
            DataGridView_ParametorInfo(3, counter).Value = String.Empty
        Next
        For counter As Integer = 0 To DataGridView_FileInfo.RowCount - 1
            ' Text mode keeps its values in column 0 and binary mode in column 1, so only the
            ' active column is blanked.
            If CheckBox_TextModeSelect.Checked = True Then
                DataGridView_FileInfo(0, counter).Value = String.Empty
            Else
                DataGridView_FileInfo(1, counter).Value = String.Empty
            End If
        Next
        CheckBox_TrackVectorMap.Checked = False
        CheckedListBox_SelectLayer.Items.Clear()
        ComboBox_Analysis_Thickness.Items.Clear()
        ComboBox_Analysis_Thickness.Text = String.Empty

        DisposeImage(TrackVectorBackImage)

        ' DisposeImage takes its argument ByRef. For a property such as PictureBox.Image, VB
        ' writes the Nothing back to the property after the call, so each box is emptied as well
        ' as disposed.
        DisposeImage(PictureBox_TrackVector.Image)
        DisposeImage(PictureBox_ConteHoppo.Image)
        DisposeImage(PictureBox_ConteToho.Image)
        DisposeImage(PictureBox_ConteRyusoku.Image)
        DisposeImage(PictureBox_ConteRyukajiku.Image)
        DisposeImage(PictureBox_ConteVertical.Image)
        DisposeImage(PictureBox_ConteErrorVelocity.Image)
        DisposeImage(PictureBox_ContePersentGood.Image)
        DisposeImage(PictureBox_ConteCorrelation.Image)
        DisposeImage(PictureBox_ConteHansha.Image)
        DisposeImage(PictureBox_ConteABT.Image)
        DisposeImage(PictureBox_ConteWaterFlux.Image)
        DisposeImage(PictureBox_ConterText.Image)

        If TrackVectorBackImageInfo IsNot Nothing Then
            TrackVectorBackImageInfo = Nothing
        End If

        If _trackPointForm IsNot Nothing Then
            If _trackPointForm.Visible = True Then _trackPointForm.Hide()
        End If

        If _ensScrollForm IsNot Nothing Then
            If _ensScrollForm.Visible = True Then _ensScrollForm.Hide()
        End If

        InitializeSelectEnsembleStart()
        InitializeSelectEnsembleEnd()
        IsOpenBinaryFile = False
        IsOpenTextFile = False
        TextModeStyle = TextModeEnum.IsNone
        TotalEnsNum = 0
        TotalEnsNumNoAve = 0


        IsCalculatedWaterFlux = False
        VectorTextDataList = Nothing


        ClearAllProcessingData()

    End Sub
#End Region 'ResetFileInfomation block
#Region "------------Contour and Vector change ensemble by parent form -----------------------------"
    ''' <summary>
    ''' Applies the track-point form's start/end to this form's scrollbars, text boxes and labels.
    ''' It then pushes the same range to the other visible child forms and refreshes the selection
    ''' info. DrawStartEns and DrawEndEns are saved on entry and restored at the end, so none of
    ''' these calls leaves them changed.
    ''' </summary>
    Public Sub EnsembleChangeBackActionFromVector()
        Dim tmpStartEns As Integer = Pblc.DrawStartEns
        Dim tmpEndEns As Integer = Pblc.DrawEndEns
        Console.WriteLine(String.Format("V ST:{0}, ED:{1}", tmpStartEns, tmpEndEns))

        ' Assigning a scrollbar Value outside its Minimum..Maximum throws, so the child form's
        ' values must lie in this form's range.
        HScrollBar_Ensemble_Start.Value = _trackPointForm.SelectStartValue

        TextBox_Ensemble_Start.Text = HScrollBar_Ensemble_Start.Value.ToString

        HScrollBar_Ensemble_End.Value = _trackPointForm.SelectEndValue

        TextBox_Ensemble_End.Text = HScrollBar_Ensemble_End.Value.ToString

        ' Start and end must both be refreshed before DisplaySelectEnsemble, which reads the text
        ' boxes they set.
        EnsSelectStart()
        EnsSelectEnd()

        DisplaySelectEnsemble()

        ' The source form is not updated here, only the other visible ones. Hidden or
        ' not-yet-created forms are skipped.
        If _ensScrollForm IsNot Nothing Then
            If _ensScrollForm.Visible = True Then
                _ensScrollForm.SelectStartValue = HScrollBar_Ensemble_Start.Value
                _ensScrollForm.SelectEndValue = HScrollBar_Ensemble_End.Value
                _ensScrollForm.RedrawForm()
            End If
        End If
        If _tsVectorEnsembleScrollForm IsNot Nothing Then
            If _tsVectorEnsembleScrollForm.Visible = True Then
                _tsVectorEnsembleScrollForm.SelectStartValue = HScrollBar_Ensemble_Start.Value
                _tsVectorEnsembleScrollForm.SelectEndValue = HScrollBar_Ensemble_End.Value
                _tsVectorEnsembleScrollForm.RedrawForm()
            End If
        End If
        DisplaySelectionDataInfo(False)
        Pblc.DrawStartEns = tmpStartEns
        Pblc.DrawEndEns = tmpEndEns
    End Sub

    ''' <summary>
    ''' Same flow as EnsembleChangeBackActionFromVector, with the time-series vector form as the
    ''' source. The contour scroll form and the track-point form are the ones updated.
    ''' </summary>
    Public Sub EnsembleChangeBackActionFromTSVector()
        Dim tmpStartEns As Integer = Pblc.DrawStartEns
        Dim tmpEndEns As Integer = Pblc.DrawEndEns
        Console.WriteLine(String.Format("TS ST:{0}, ED:{1}", tmpStartEns, tmpEndEns))
        HScrollBar_Ensemble_Start.Value = _tsVectorEnsembleScrollForm.SelectStartValue

        TextBox_Ensemble_Start.Text = HScrollBar_Ensemble_Start.Value.ToString

        HScrollBar_Ensemble_End.Value = _tsVectorEnsembleScrollForm.SelectEndValue

        TextBox_Ensemble_End.Text = HScrollBar_Ensemble_End.Value.ToString

        EnsSelectStart()
        EnsSelectEnd()

        DisplaySelectEnsemble()

        If _ensScrollForm IsNot Nothing Then
            If _ensScrollForm.Visible = True Then
                _ensScrollForm.SelectStartValue = HScrollBar_Ensemble_Start.Value
                _ensScrollForm.SelectEndValue = HScrollBar_Ensemble_End.Value
                _ensScrollForm.RedrawForm()
            End If
        End If
        If _trackPointForm IsNot Nothing Then
            If _trackPointForm.Visible = True Then
                _trackPointForm.SelectStartValue = HScrollBar_Ensemble_Start.Value
                _trackPointForm.SelectEndValue = HScrollBar_Ensemble_End.Value
                _trackPointForm.RedrawForm()
            End If
        End If
        DisplaySelectionDataInfo(False)
        Pblc.DrawStartEns = tmpStartEns
        Pblc.DrawEndEns = tmpEndEns
    End Sub

    ''' <summary>
    ''' Same flow with the contour ensemble-scroll form as the source. The track-point and
    ''' time-series vector forms receive the new range.
    ''' </summary>
    Public Sub EnsembleChangeBackActionFromConter()
        Dim tmpStartEns As Integer = Pblc.DrawStartEns
        Dim tmpEndEns As Integer = Pblc.DrawEndEns
        Console.WriteLine(String.Format("C ST:{0}, ED:{1}", tmpStartEns, tmpEndEns))
        HScrollBar_Ensemble_Start.Value = _ensScrollForm.SelectStartValue

        TextBox_Ensemble_Start.Text = HScrollBar_Ensemble_Start.Value.ToString

        HScrollBar_Ensemble_End.Value = _ensScrollForm.SelectEndValue

        TextBox_Ensemble_End.Text = HScrollBar_Ensemble_End.Value.ToString

        EnsSelectStart()
        EnsSelectEnd()

        DisplaySelectEnsemble()

        If _trackPointForm IsNot Nothing Then
            If _trackPointForm.Visible = True Then
                _trackPointForm.SelectStartValue = HScrollBar_Ensemble_Start.Value
                _trackPointForm.SelectEndValue = HScrollBar_Ensemble_End.Value
                _trackPointForm.RedrawForm()
            End If
        End If
        If _tsVectorEnsembleScrollForm IsNot Nothing Then
            If _tsVectorEnsembleScrollForm.Visible = True Then
                _tsVectorEnsembleScrollForm.SelectStartValue = HScrollBar_Ensemble_Start.Value
                _tsVectorEnsembleScrollForm.SelectEndValue = HScrollBar_Ensemble_End.Value
                _tsVectorEnsembleScrollForm.RedrawForm()
            End If
        End If
        DisplaySelectionDataInfo(False)

        Pblc.DrawStartEns = tmpStartEns
        Pblc.DrawEndEns = tmpEndEns
    End Sub

#End Region 'tsVector Ensemble Set Action
#Region "-----------FileDragDrop block----------------------------------------"
    ''' <summary>
    ''' Disposes the image and sets the caller's variable or property to Nothing, so a second call
    ''' on the same target does nothing.
    ''' </summary>
    Private Sub DisposeImage(ByRef targetImage As Image)
        If targetImage IsNot Nothing Then
            targetImage.Dispose()
            targetImage = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Compares every file-list row's name in column 1 with the name part of each candidate path.
    ''' On the first match it shows which file is already listed and returns True; otherwise it
    ''' returns False.
    ''' </summary>
    Private Function CheckDupulicateFileName(itemPath() As String) As Boolean
        Dim fi As System.IO.FileInfo = Nothing
        For counter As Integer = 0 To DataGridView_FileList.RowCount - 1
            For counter2 As Integer = 0 To itemPath.Count - 1
                fi = New System.IO.FileInfo(itemPath(counter2))
                If DataGridView_FileList(1, counter).Value = fi.Name Then
                    MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_EXISTS_FILELIST, Environment.NewLine, fi.Name))
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Inserts one row per path that passes ValidateFileExtention, starting at startIndex, and adds
    ''' a red TrackLineInfoClass entry for each. Rejected paths are skipped without taking a row.
    ''' </summary>
    Public Sub AddFileList(filePaths() As String, startIndex As Integer, Optional isSelect As Boolean = True)

        Dim fi As System.IO.FileInfo = Nothing
        Dim counter2 As Integer = 0
        Dim skipCounter As Integer = 0

        ' Array.Sort orders the caller's array in place, so rows go in path order and the caller
        ' sees the sorted array afterwards.
        Array.Sort(filePaths)

        For counter As Integer = 0 To filePaths.Count - 1

            If ValidateFileExtention(filePaths(counter)) = False Then
                skipCounter += 1
                Continue For
            End If

            ' counter2 counts only accepted files, so rows stay contiguous from startIndex even
            ' when some paths are skipped.
            DataGridView_FileList.Rows.Insert(startIndex + counter2, 1)
            fi = New System.IO.FileInfo(filePaths(counter))
            DataGridView_FileList(0, startIndex + counter2).Value = isSelect
            DataGridView_FileList(1, startIndex + counter2).Value = fi.Name
            ' Size in KiB with thousands separators, e.g. 1,536,000 bytes gives "1,500".
            DataGridView_FileList(2, startIndex + counter2).Value = (fi.Length / 1024).ToString("#,##0")
            DataGridView_FileList(4, startIndex + counter2).Value = fi.Directory.FullName
            DataGridView_FileList(3, startIndex + counter2).Value = "0,0"


            If TrackLineInfoList Is Nothing Then TrackLineInfoList = New List(Of TrackLineInfoClass)

            TrackLineInfoList.Add(New TrackLineInfoClass(fi.Name, Color.Red))

            counter2 += 1
        Next
    End Sub

    ''' <summary>
    ''' Binary-file version of AddFileList. It is the same row layout and track-line entry, but
    ''' paths are filtered by ValidateBinaryFileExtention.
    ''' </summary>
    Public Sub AddBinaryFileList(filePaths() As String, startIndex As Integer, Optional isSelect As Boolean = True)
        Dim fi As System.IO.FileInfo = Nothing
        Dim counter2 As Integer = 0
        Dim skipCounter As Integer = 0

        Array.Sort(filePaths)

        For counter As Integer = 0 To filePaths.Count - 1


            If ValidateBinaryFileExtention(filePaths(counter)) = False Then
                skipCounter += 1
                Continue For
            End If

            ' As in AddFileList, rows are placed at startIndex plus the number already accepted,
            ' so skipped paths leave no gaps.
            DataGridView_FileList.Rows.Insert(startIndex + counter2, 1)
            fi = New System.IO.FileInfo(filePaths(counter))
            DataGridView_FileList(0, startIndex + counter2).Value = isSelect
            DataGridView_FileList(1, startIndex + counter2).Value = fi.Name
            DataGridView_FileList(2, startIndex + counter2).Value = (fi.Length / 1024).ToString("#,##0")
            DataGridView_FileList(4, startIndex + counter2).Value = fi.Directory.FullName
            DataGridView_FileList(3, startIndex + counter2).Value = "0,0"


            If TrackLineInfoList Is Nothing Then TrackLineInfoList = New List(Of TrackLineInfoClass)

            TrackLineInfoList.Add(New TrackLineInfoClass(fi.Name, Color.Red))



            counter2 += 1
        Next

    End Sub


#End Region
End Class
