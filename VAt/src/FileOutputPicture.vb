' Saves or copies chart images built from the application's analysis displays, choosing each image
' by an integer file type and the output settings in Pblc.PictureOutputInfo. OutputPictureData
' walks types 0 to 13 through OutputSinglePictureData, which picks an image, flattens it onto a
' white bitmap and writes it to a path from CreateOutputFilePath and GetOutputFileBasePath. For
' types 0 to 10, CreateConterPicture redraws the image unless the matching tab is already showing
' it. The copy methods follow the same selection rules but put the bitmap on the clipboard. Every
' method reads and changes shared state on the main form and other forms, so calls belong on the
' UI thread.
Imports System.Drawing.Imaging

''' <summary>
''' All members are Shared and keep no fields of their own; all state comes from Pblc, mdlData and
''' the forms they touch.
''' </summary>
Public Class FileOutputPicture

#Region "画像データの出力"

    ''' <summary>
    ''' 出力対象の画像が選択されているか
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function CheckIsCanOutput() As Boolean

        ' Returns True when at least one of the fourteen per-type flags is set; these are the
        ' flags read by file types 0 to 13 of OutputSinglePictureData. IsSelectOutputAbtcal is not
        ' checked here.
        With Pblc.PictureOutputInfo
            If True = .IsSelectOutputConN OrElse
                True = .IsSelectOutputConE OrElse
                True = .IsSelectOutputConMag OrElse
                True = .IsSelectOutputConSw OrElse
                True = .IsSelectOutputConVertical OrElse
                True = .IsSelectOutputConErr OrElse
                True = .IsSelectOutputConPg OrElse
                True = .IsSelectOutputConCor OrElse
                True = .IsSelectOutputConEI OrElse
                True = .IsSelectOutputConAbt OrElse
                True = .IsSelectOutputVecTrack OrElse
                True = .IsSelectOutputVecTimeseries OrElse
                True = .IsSelectOutputConFlux OrElse
                True = .IsSelectOutputConFluxFloat Then
                ' The first flag that is set decides the result, because OrElse stops evaluating
                ' at the first True.
                Return True
            End If
        End With

        ' Reached only when all fourteen flags are False, so a caller can skip an output run that
        ' would write no files.
        Return False
    End Function

    ''' <summary>
    ''' 全ての出力対象の画像のパス
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function OutputPictureData(Optional isBatchMode As Boolean = False) As List(Of String)

        ' In non-batch mode the result keeps one entry per file type, so entry n belongs to type n
        ' even when that entry is empty.
        Dim rePathList As New List(Of String)
        Dim path As String = String.Empty

        '各コントロールにアクセス
        For index = 0 To 13
            ' Passing True for isCheckOutputTarget makes each unselected type return an empty
            ' string, so no file is written for it. Type 14 (ABTcal) is outside this loop.
            path = OutputSinglePictureData(index, True, isBatchMode)

            ' In non-batch mode empty results are kept, so the list always has 14 entries. In
            ' batch mode blank paths are dropped, so the list holds only the files actually
            ' written.
            If Not (isBatchMode) Then
                rePathList.Add(path)
            Else
                If Not (String.IsNullOrWhiteSpace(path)) Then
                    rePathList.Add(path)
                End If
            End If

        Next

        Return rePathList
    End Function

    ''' <summary>
    ''' Depth-first, pre-order search for the first control whose Name starts with controlName. Each
    ''' child is tested before its own children are searched, and the first match ends the search at
    ''' every level. Returns an empty string when nothing matches.
    ''' </summary>
    Private Shared Function GetControlName(baseControl As Control, controlName As String) As String
        Dim reName As String = String.Empty
        For Each con As Control In baseControl.Controls
            ' This is a prefix match, so with "PictureBox_" the first picture box found in control
            ' order wins, even if a tab holds more than one.
            If con.Name.StartsWith(controlName) Then
                reName = con.Name
                Exit For
            Else
                If con.HasChildren Then
                    reName = GetControlName(con, controlName)
                    ' An empty result from a subtree means no match was found there, so the search
                    ' moves on to the next sibling.
                    If Not String.IsNullOrEmpty(reName) Then Exit For
                End If
            End If

        Next

        Return reName
    End Function

    ''' <summary>
    ''' Builds one image for fileType (0–14) and saves it, returning the saved path. It returns an
    ''' empty string for an unknown type, when no image is available, or, with isCheckOutputTarget,
    ''' when the type is not selected for output. Types 0–10 are contour charts tied to tab index n
    ''' of TabControl_Conter, 11 and 12 are vector charts, 13 is the flux float contour and 14 is
    ''' the ABTcal picture.
    ''' </summary>
    Public Shared Function OutputSinglePictureData(fileType As Integer, Optional isCheckOutputTarget As Boolean = False, Optional isBatchMode As Boolean = False) As String


        Dim extentionText As String = String.Empty
        Dim targetFormat As ImageFormat = Nothing
        Dim pictureInfo As PictureOutputInfoClass = Pblc.PictureOutputInfo
        Dim outputImage As Image = Nothing
        Dim fileTypeText As String = String.Empty
        Dim isOutputTarget As Boolean = False
        ' The tab index is read before any image is built and written back near the end, so the
        ' visible tab afterwards matches the one selected on entry.
        Dim currentSelectTabNo = _MainForm.TabControl_Conter.SelectedIndex
        Dim conterControlName As String = GetControlName(_MainForm.TabControl_Conter.SelectedTab, "PictureBox_")
        Dim conterPictureBox As PictureBox


        '拡張子取得
        Select Case pictureInfo.OutputExtention
            Case 1
                targetFormat = ImageFormat.Bmp
            Case 2
                targetFormat = ImageFormat.Png
            Case 3
                targetFormat = ImageFormat.Jpeg
        End Select
        ' The extension is a dot plus the lowercased name of the OutputFileExtentionType member
        ' equal to OutputExtention. If no member has that value, GetName returns Nothing and
        ' ToLower throws. targetFormat stays Nothing for values other than 1–3.
        extentionText = "." & System.Enum.GetName(GetType(Pblc.OutputFileExtentionType), pictureInfo.OutputExtention).ToLower()

        ' Type 13 looks for its picture box by a fixed name. All other types use the first
        ' "PictureBox_" control on the currently selected tab.
        If (fileType = 13) Then
            conterControlName = "PictureBox_FluxFloat"
        Else
            conterControlName = GetControlName(_MainForm.TabControl_Conter.SelectedTab, "PictureBox_")
        End If

        'コントロール取得
        conterPictureBox = Nothing
        ' In text mode PictureBox_ConterText is used for every type, so its client size sets the
        ' size of any redrawn image.
        If (_MainForm.CheckBox_TextModeSelect.Checked) Then
            conterPictureBox = _MainForm.PictureBox_ConterText
        Else
            If (fileType = 13) Then
                conterPictureBox = DrawFloatGraph.PictureBox_FLUXFloat
            Else
                ' Find searches all nested controls and FirstOrDefault yields Nothing when none
                ' matches. The cases below read ClientSize from this box, so they need a match.
                conterPictureBox = _MainForm.TabControl_Conter.SelectedTab.Controls.Find(conterControlName, True).FirstOrDefault
            End If
        End If

        'コントロール判定
        Select Case fileType
            Case 0
                isOutputTarget = pictureInfo.IsSelectOutputConN
                fileTypeText = "TcoN"
                ' The image is redrawn at the current picture box's client size when running in
                ' batch mode or when tab 0 is not the selected tab. Otherwise the image already on
                ' screen is reused. Cases 1 to 10 follow the same rule with their own index.
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 0) Then
                    outputImage = CreateConterPicture(0, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 1
                isOutputTarget = pictureInfo.IsSelectOutputConE
                fileTypeText = "TcoE"
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 1) Then
                    outputImage = CreateConterPicture(1, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 2
                isOutputTarget = pictureInfo.IsSelectOutputConMag
                fileTypeText = "TcoV"
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 2) Then
                    outputImage = CreateConterPicture(2, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 3
                isOutputTarget = pictureInfo.IsSelectOutputConSw
                fileTypeText = "TSW"
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 3) Then
                    outputImage = CreateConterPicture(3, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 4
                isOutputTarget = pictureInfo.IsSelectOutputConVertical
                fileTypeText = "TcoZ"
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 4) Then
                    outputImage = CreateConterPicture(4, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 5
                isOutputTarget = pictureInfo.IsSelectOutputConErr
                fileTypeText = "TErr"
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 5) Then
                    outputImage = CreateConterPicture(5, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 6
                isOutputTarget = pictureInfo.IsSelectOutputConPg
                fileTypeText = "TPG"
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 6) Then
                    outputImage = CreateConterPicture(6, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 7
                isOutputTarget = pictureInfo.IsSelectOutputConCor
                fileTypeText = "Tcor"
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 7) Then
                    outputImage = CreateConterPicture(7, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 8
                isOutputTarget = pictureInfo.IsSelectOutputConEI
                fileTypeText = "TcoI"
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 8) Then
                    outputImage = CreateConterPicture(8, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 9
                isOutputTarget = pictureInfo.IsSelectOutputConAbt
                fileTypeText = "TABT"
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 9) Then
                    ' This check returns early, before the heavier ABT data preparation below runs
                    ' for a type that will not be saved.
                    If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then
                        Return String.Empty
                    End If
                    ' ABT data is prepared only when mdlData.abtdata is empty. TotalEnsNum is
                    ' first reset to the non-averaged count, so a stale averaged value is not
                    ' carried into the recalculation.
                    If (mdlData.abtdata Is Nothing) Then
                        Pblc.TotalEnsNum = Pblc.TotalEnsNumNoAve
                        _mdlClicAction.InitializeAbtALLData()
                        _mdlClicAction.CalcDataCutFromAbtData(Pblc.finalData)
                        If (_MainForm.CheckBox_Analysis_Average.Checked) OrElse
                                (_MainForm.CheckBox_Average_Move.Checked) Then
                            ' Averaging runs only when one of the two averaging boxes is checked.
                            ' Its ensemble count replaces TotalEnsNum only when AverageData exists
                            ' and the count is positive. For example, a result count of 0 leaves
                            ' the value of TotalEnsNumNoAve in place.
                            Prcs4.CalcAverageData(Pblc.finalData)
                            If (Not Pblc.AverageData Is Nothing) AndAlso
                                    (0 < Pblc.AverageData.reTotalEnsNum) Then
                                Pblc.TotalEnsNum = Pblc.AverageData.reTotalEnsNum
                            End If
                        End If
                    End If
                    ' The contour is drawn after the data preparation, so it uses the ABT data and
                    ' TotalEnsNum set above.
                    outputImage = CreateConterPicture(9, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 10
                isOutputTarget = pictureInfo.IsSelectOutputConFlux
                fileTypeText = "TFLUX"
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 10) Then
                    outputImage = CreateConterPicture(10, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 11
                ' When Pblc.IsTeiten is True, type 11 never counts as an output target, so with
                ' isCheckOutputTarget it returns an empty string at the target check.
                isOutputTarget = pictureInfo.IsSelectOutputVecTrack AndAlso Not Pblc.IsTeiten
                fileTypeText = "VecT"
                ' Unlike types 0–10, this type is redrawn only in batch mode. Outside batch mode
                ' the image currently on PictureBox_TrackVector is used, whichever tab is
                ' selected.
                If (isBatchMode) AndAlso Not (Pblc.IsTeiten) Then
                    outputImage = classDrawTrackVector.CreateTrackVectorPicture(_MainForm.PictureBox_TrackVector.ClientSize.Width, _MainForm.PictureBox_TrackVector.ClientSize.Height)
                Else
                    outputImage = _MainForm.PictureBox_TrackVector.Image
                End If
            Case 12
                isOutputTarget = pictureInfo.IsSelectOutputVecTimeseries
                fileTypeText = "VecD"
                ' The image is rebuilt in batch mode, or when the time-series vector form is
                ' missing or hidden. Otherwise the picture already shown on that form is used.
                If (isBatchMode) OrElse (DrawTSVector Is Nothing) OrElse (Not DrawTSVector.Visible) Then
                    If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then
                        Return String.Empty
                    End If
                    Dim closeAction As Boolean = False
                    ' If the form is not visible it is shown only for the duration of the drawing
                    ' and closed again after it. A form that was already open stays open.
                    If (DrawTSVector Is Nothing) OrElse (Not DrawTSVector.Visible) Then
                        DrawTSVector.Show()
                        closeAction = True
                    End If

                    If (_MainForm.RadioButton_ConterX_Kyori.Checked) Then
                        ' The drawing size comes from the saved form size, less 21 pixels in width
                        ' and 242 in height. For example, an 800×600 form gives a 779×358 image.
                        ' The radio button chooses between the two drawing routines.
                        outputImage = ClassDrawTSVector.CreateVector_BT(Pblc.TsVectorFormInfo.FormSize.Width - 21, Pblc.TsVectorFormInfo.FormSize.Height - 242)
                    Else
                        outputImage = ClassDrawTSVector.CreateVector_TS(Pblc.TsVectorFormInfo.FormSize.Width - 21, Pblc.TsVectorFormInfo.FormSize.Height - 242)
                    End If

                    If (closeAction) Then
                        DrawTSVector.Close()
                    End If
                Else
                    outputImage = DrawTSVector.PictureBox_TSVec.Image
                End If
            Case 13
                isOutputTarget = pictureInfo.IsSelectOutputConFluxFloat
                fileTypeText = "TFLUXFloat"
                If (isBatchMode) OrElse (DrawTSVector Is Nothing) OrElse (Not DrawFloatGraph.Visible) Then
                    If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then
                        Return String.Empty
                    End If
                    Dim closeAction As Boolean = False
                    ' When the discharge view is not visible, clicking its toolbar button opens it
                    ' before the float contour is drawn. The float graph form is closed after the
                    ' drawing whenever this branch runs.
                    If (DrawFloatGraph Is Nothing) OrElse (Not DrawFloatGraph.Visible) OrElse (Not cfgDischarge.Visible) Then
                        If Not (cfgDischarge.Visible) Then
                            _MainForm.ToolStripButton_Discharge.PerformClick()
                        End If
                        closeAction = True
                    End If
                    ' The size comes from the PictureBox_FLUXFloat control's Width and Height, not
                    ' from its ClientSize as in types 0–10.
                    outputImage = classDrawFloatGraph.CreateFluxFloatContour(DrawFloatGraph.PictureBox_FLUXFloat.Width, DrawFloatGraph.PictureBox_FLUXFloat.Height)
                    If (closeAction) Then
                        DrawFloatGraph.Close()
                    End If
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 14 'abtcal
                isOutputTarget = pictureInfo.IsSelectOutputAbtcal
                fileTypeText = "ABTcal"
                ' ABTcal is taken only from the picture already shown on ABTForm. In batch mode
                ' outputImage stays Nothing, so nothing is saved and an empty string is returned.
                If Not (isBatchMode) Then
                    outputImage = ABTForm.Picture_D1.Image
                End If
            ' Any other value, such as 15 or -1, returns an empty string without saving.
            Case Else
                Return String.Empty
        End Select

        '出力対象外は処理なし
        If (outputImage Is Nothing) Then Return String.Empty

        ' Tab restoration happens only after an image was found. The early returns above leave the
        ' selection unchanged.
        _MainForm.TabControl_Conter.SelectedIndex = currentSelectTabNo

        ' For types 0–8, 10, 11 and 14 the target check runs after the image is built. Types 9, 12
        ' and 13 already returned earlier on the redraw path.
        If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then Return String.Empty


        'コントロールをビットマップに変換
        Dim outputFilePath As String = CreateOutputFilePath(fileTypeText, extentionText, isBatchMode)

        ' The source image is drawn onto a new bitmap of the same size over a white fill, so
        ' transparent areas come out white in every format. The saved file is also separate from
        ' the Image object owned by the control.
        Using bmp As New Bitmap(outputImage.Width, outputImage.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.DrawImage(outputImage, 0, 0)
            End Using

            ' Save writes to the first free path found by CreateOutputFilePath; the bitmap and
            ' Graphics are disposed by the Using blocks even if saving throws.
            bmp.Save(outputFilePath, targetFormat)
        End Using

        Return outputFilePath
    End Function

    ''' <summary>
    ''' Saves one of the three flux float graph images: 13 is the contour, 14 the vertical graph and
    ''' 15 the horizontal graph. The numbers 14 and 15 mean something different here than in
    ''' OutputSinglePictureData, where 14 is ABTcal.
    ''' </summary>
    Public Shared Function OutputSinglePictureDataFluxFloat(fileType As Integer, Optional isCheckOutputTarget As Boolean = False, Optional isBatchMode As Boolean = False) As String


        Dim extentionText As String = String.Empty
        Dim targetFormat As ImageFormat = Nothing
        Dim pictureInfo As PictureOutputInfoClass = Pblc.PictureOutputInfo

        '拡張子取得
        Select Case pictureInfo.OutputExtention
            Case 1
                targetFormat = ImageFormat.Bmp
            Case 2
                targetFormat = ImageFormat.Png
            Case 3
                targetFormat = ImageFormat.Jpeg
        End Select
        extentionText = "." & System.Enum.GetName(GetType(Pblc.OutputFileExtentionType), pictureInfo.OutputExtention).ToLower()

        Dim outputImage As Image = Nothing
        Dim fileTypeText As String = String.Empty
        Dim isOutputTarget As Boolean = False
        Dim currentSelectTabNo = _MainForm.TabControl_Conter.SelectedIndex
        Dim conterPictureBox As PictureBox = Nothing
        ' The picture box depends only on fileType. Unlike OutputSinglePictureData, text mode does
        ' not apply here.
        Select Case fileType
            Case 13
                conterPictureBox = DrawFloatGraph.PictureBox_FLUXFloat
            Case 14
                conterPictureBox = DrawFloatGraph.PictureBox_VGraph
            Case 15
                conterPictureBox = DrawFloatGraph.PictureBox_HGraph
        End Select
        Select Case fileType
            Case 13
                isOutputTarget = pictureInfo.IsSelectOutputConFluxFloat
                isOutputTarget = True
                fileTypeText = "TFLUXFloat"
                ' The image is redrawn in batch mode or when the float graph form is not visible.
                ' Otherwise the image already shown in the matching picture box is saved.
                If (isBatchMode) OrElse (DrawTSVector Is Nothing) OrElse (Not DrawFloatGraph.Visible) Then
                    If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then
                        Return String.Empty
                    End If
                    Dim closeAction As Boolean = False
                    ' If the float graph form is hidden, the discharge view is opened through its
                    ' toolbar button if needed, and the form is closed again after drawing.
                    If (DrawFloatGraph Is Nothing) OrElse (Not DrawFloatGraph.Visible) Then
                        If Not (cfgDischarge.Visible) Then
                            _MainForm.ToolStripButton_Discharge.PerformClick()
                        End If

                        closeAction = True
                    End If
                    outputImage = classDrawFloatGraph.CreateFluxFloatContour(DrawFloatGraph.PictureBox_FLUXFloat.Width, DrawFloatGraph.PictureBox_FLUXFloat.Height)
                    If (closeAction) Then
                        DrawFloatGraph.Close()
                    End If
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 14
                isOutputTarget = pictureInfo.IsSelectOutputConFluxFloat
                isOutputTarget = True
                ' The file type text becomes both part of the file name and, in batch mode, the
                ' name of the subfolder, so each graph goes to its own folder.
                fileTypeText = "TFLUXFloat_Vgrapf"
                If (isBatchMode) OrElse (DrawTSVector Is Nothing) OrElse (Not DrawFloatGraph.Visible) Then
                    If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then
                        Return String.Empty
                    End If
                    Dim closeAction As Boolean = False
                    If (DrawFloatGraph Is Nothing) OrElse (Not DrawFloatGraph.Visible) Then
                        If Not (cfgDischarge.Visible) Then
                            _MainForm.ToolStripButton_Discharge.PerformClick()
                        End If
                        closeAction = True
                    End If
                    ' The vertical and horizontal graphs are drawn at the Width and Height of
                    ' their own picture boxes on the float graph form.
                    outputImage = classDrawFloatGraph.CreateVGraph(DrawFloatGraph.PictureBox_VGraph.Width, DrawFloatGraph.PictureBox_VGraph.Height)
                    If (closeAction) Then
                        DrawFloatGraph.Close()
                    End If
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 15
                isOutputTarget = pictureInfo.IsSelectOutputConFluxFloat
                isOutputTarget = True
                fileTypeText = "TFLUXFloat_Hgrapf"
                If (isBatchMode) OrElse (DrawTSVector Is Nothing) OrElse (Not DrawFloatGraph.Visible) Then
                    If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then
                        Return String.Empty
                    End If
                    Dim closeAction As Boolean = False
                    If (DrawFloatGraph Is Nothing) OrElse (Not DrawFloatGraph.Visible) Then
                        If Not (cfgDischarge.Visible) Then
                            _MainForm.ToolStripButton_Discharge.PerformClick()
                        End If
                        closeAction = True
                    End If
                    outputImage = classDrawFloatGraph.CreateHGraph(DrawFloatGraph.PictureBox_HGraph.Width, DrawFloatGraph.PictureBox_HGraph.Height)
                    If (closeAction) Then
                        DrawFloatGraph.Close()
                    End If
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case Else
                Return String.Empty
        End Select

        '出力対象外は処理なし
        If (outputImage Is Nothing) Then Return String.Empty

        ' The tab selected on entry is written back after an image was obtained, as in
        ' OutputSinglePictureData.
        _MainForm.TabControl_Conter.SelectedIndex = currentSelectTabNo

        If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then Return String.Empty


        'コントロールをビットマップに変換
        Dim outputFilePath As String = CreateOutputFilePath(fileTypeText, extentionText, isBatchMode)

        ' Flattened onto white and saved in the same way as in OutputSinglePictureData.
        Using bmp As New Bitmap(outputImage.Width, outputImage.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.DrawImage(outputImage, 0, 0)
            End Using

            bmp.Save(outputFilePath, targetFormat)
        End Using

        Return outputFilePath
    End Function


    ''' <summary>
    ''' Draws contour type conterTabType at width×height. Type 10 uses the flux renderer only when
    ''' Pblc.IsCalculatedWaterFlux is set. Every other case, including type 10 without calculated
    ''' flux, uses the general contour renderer.
    ''' </summary>
    Private Shared Function CreateConterPicture(conterTabType As Integer, width As Integer, height As Integer) As Image
        Dim reImage As Image = Nothing

        If (conterTabType = 10) AndAlso
                Pblc.IsCalculatedWaterFlux Then
            reImage = classDrawConterFlux.CreateConter_Tracking(conterTabType, width, height)
        Else
            ' The X-axis radio button chooses between the tracking drawing and the time-series
            ' drawing. The same choice selects CreateVector_BT or CreateVector_TS for type 12.
            If _MainForm.RadioButton_ConterX_Kyori.Checked Then
                reImage = classDrawConter.CreateConter_Tracking(conterTabType, width, height)
            Else
                reImage = classDrawConter.CreateConter_TS(conterTabType, width, height)
            End If
        End If

        Return reImage
    End Function

    ''' <summary>
    ''' Returns the first path that does not yet exist, trying the bare name first and then numbered
    ''' names. For base "abc", type "TcoN" and ".png" it tries abc_TcoN.png, then abc_TcoN_01.png up
    ''' to abc_TcoN_99.png. The {0:00} format pads to two digits, so 7 becomes _07.
    ''' </summary>
    Private Shared Function CreateOutputFilePath(fileTypeText As String, extentionText As String, isBatchMode As Boolean) As String
        Dim baseFilePath As String = GetOutputFileBasePath(fileTypeText, isBatchMode)
        Dim reFilePath As String = String.Empty

        '100回までファイルパスチャレンジ
        For ix = 0 To 100
            ' ix runs 0 to 100, so the loop makes at most 101 attempts. The value 100 builds the
            ' _01 name again, and after that attempt the loop ends whether or not that file
            ' exists.
            Select Case ix
                Case 0
                    reFilePath = baseFilePath + "_" + fileTypeText + extentionText
                Case 100
                    reFilePath = String.Format(baseFilePath + "_" + fileTypeText + "_{0:00}" + extentionText, 1)
                Case Else
                    reFilePath = String.Format(baseFilePath + "_" + fileTypeText + "_{0:00}" + extentionText, ix)
            End Select

            '存在しないかチェック
            If Not (System.IO.File.Exists(reFilePath)) Then
                ' The loop stops at the first candidate that does not exist, and that candidate is
                ' the path returned.
                Exit For
            End If
        Next

        Return reFilePath

    End Function

    ''' <summary>
    ''' Combines the output folder with the name of the loaded file. In batch mode a subfolder named
    ''' after the file type is inserted and created if missing.
    ''' </summary>
    Private Shared Function GetOutputFileBasePath(fileTypeText As String, isBatchMode As Boolean) As String

        Dim loadFileName As String = System.IO.Path.GetFileName(Pblc.LoadFilePath)
        ' Removes the last four characters, which assumes a dot plus a three-letter extension. For
        ' example, "abc.txt" (7 characters) keeps 3 and gives "abc". A name shorter than four
        ' characters makes Substring throw.
        Dim loadFileBaseName As String = loadFileName.Substring(0, loadFileName.Length - 4)
        Dim outputFolderPath As String = String.Empty

        ' Batch runs sort files into one folder per type. Interactive saves all go straight into
        ' ImageOutputFolderPath.
        If (isBatchMode) Then
            outputFolderPath = System.IO.Path.Combine(FileOutput.ImageOutputFolderPath, fileTypeText)
            If Not (System.IO.Directory.Exists(outputFolderPath)) Then
                System.IO.Directory.CreateDirectory(outputFolderPath)
            End If
        Else
            outputFolderPath = FileOutput.ImageOutputFolderPath
        End If

        ' The result has no extension; CreateOutputFilePath adds "_", the type text and the
        ' extension.
        Return System.IO.Path.Combine(outputFolderPath, loadFileBaseName)
    End Function
#End Region

    ''' <summary>
    ''' クリップボードコピー
    ''' </summary>
    Public Shared Function CopyPictureFluxFloat(fileType As Integer, Optional isCheckOutputTarget As Boolean = False,
                                    Optional isBatchMode As Boolean = False) As String

        Dim reResultMess As String = String.Empty

        '拡張子取得
        Dim targetFormat As ImageFormat = Nothing
        Dim pictureInfo As PictureOutputInfoClass = Pblc.PictureOutputInfo
        Select Case pictureInfo.OutputExtention
            Case 1
                targetFormat = ImageFormat.Bmp
            Case 2
                targetFormat = ImageFormat.Png
            Case 3
                targetFormat = ImageFormat.Jpeg
        End Select
        Dim extentionText As String = "." & System.Enum.GetName(GetType(Pblc.OutputFileExtentionType), pictureInfo.OutputExtention).ToLower()

        ' Copies the image already shown in one of the three flux float picture boxes to the
        ' clipboard. Nothing is redrawn, so a box with no image copies nothing.
        Dim outputImage As Image = Nothing
        Dim fileTypeText As String = String.Empty
        Dim isOutputTarget As Boolean = False
        Dim currentSelectTabNo = _MainForm.TabControl_Conter.SelectedIndex

        'コントロール取得
        Dim conterPictureBox As PictureBox = Nothing
        ' In text mode PictureBox_ConterText is copied for types 13 to 15 instead of the float
        ' graph boxes.
        If (_MainForm.CheckBox_TextModeSelect.Checked) Then
            conterPictureBox = _MainForm.PictureBox_ConterText
        Else
            If (fileType = 13) Then
                conterPictureBox = DrawFloatGraph.PictureBox_FLUXFloat
            ElseIf (fileType = 14) Then
                conterPictureBox = DrawFloatGraph.PictureBox_VGraph
            ElseIf (fileType = 15) Then
                conterPictureBox = DrawFloatGraph.PictureBox_HGraph
            End If
        End If

        'コントロール判定
        Select Case fileType
            ' Types 13, 14 and 15 always count as targets here, so isCheckOutputTarget never stops
            ' the copy.
            Case 13
                isOutputTarget = True
                outputImage = conterPictureBox.Image
            Case 14
                isOutputTarget = True
                outputImage = conterPictureBox.Image
            Case 15
                isOutputTarget = True
                outputImage = conterPictureBox.Image
            Case Else
                Return String.Empty
        End Select

        '出力対象外は処理なし
        If (outputImage Is Nothing) Then Return String.Empty

        ' The tab is restored in the same way as in the save methods before the clipboard is set.
        _MainForm.TabControl_Conter.SelectedIndex = currentSelectTabNo

        If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then Return String.Empty


        'コントロールをビットマップに変換
        If (outputImage IsNot Nothing) Then
            ' Flattened onto white in the same way as the saved files, so the pasted image has no
            ' transparent areas.
            Using bmp As New Bitmap(outputImage.Width, outputImage.Height)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.DrawImage(outputImage, 0, 0)
                End Using

                ' With True as the second argument the clipboard keeps the data after the
                ' application exits. The bitmap is then disposed by the Using block.
                Clipboard.SetDataObject(bmp, True)
            End Using
        End If

    End Function

    ''' <summary>
    ''' クリップボードコピー
    ''' </summary>
    Public Shared Function CopyPicture(fileType As Integer, Optional isCheckOutputTarget As Boolean = False,
                                    Optional isBatchMode As Boolean = False) As String

        Dim reResultMess As String = String.Empty

        '拡張子取得
        Dim targetFormat As ImageFormat = Nothing
        Dim pictureInfo As PictureOutputInfoClass = Pblc.PictureOutputInfo
        Dim extentionText As String = String.Empty
        Select Case pictureInfo.OutputExtention
            Case 1
                targetFormat = ImageFormat.Bmp
            Case 2
                targetFormat = ImageFormat.Png
            Case 3
                targetFormat = ImageFormat.Jpeg
        End Select
        extentionText = "." & System.Enum.GetName(GetType(Pblc.OutputFileExtentionType), pictureInfo.OutputExtention).ToLower()

        Dim outputImage As Image = Nothing
        Dim fileTypeText As String = String.Empty
        Dim isOutputTarget As Boolean = False
        ' Clipboard version of OutputSinglePictureData: the same fileType numbers and the same
        ' choice between redrawing and reusing the image, but it builds no file name and writes no
        ' file.
        Dim currentSelectTabNo = _MainForm.TabControl_Conter.SelectedIndex

        'コントロール取得
        Dim conterControlName As String = String.Empty
        ' Type 13 uses a fixed picture box name. Other types take the first "PictureBox_" control
        ' found on the selected tab.
        If (fileType = 13) Then
            conterControlName = "PictureBox_FluxFloat"
        Else
            conterControlName = GetControlName(_MainForm.TabControl_Conter.SelectedTab, "PictureBox_")
        End If

        Dim conterPictureBox As PictureBox = Nothing
        ' Text mode redirects every type to PictureBox_ConterText, whose client size then sets the
        ' size of any redrawn contour.
        If (_MainForm.CheckBox_TextModeSelect.Checked) Then
            conterPictureBox = _MainForm.PictureBox_ConterText
        Else
            If (fileType = 13) Then
                conterPictureBox = DrawFloatGraph.PictureBox_FLUXFloat
            Else
                conterPictureBox = _MainForm.TabControl_Conter.SelectedTab.Controls.Find(conterControlName, True).FirstOrDefault
            End If
        End If

        'コントロール判定
        Select Case fileType
            Case 0
                isOutputTarget = pictureInfo.IsSelectOutputConN
                ' As when saving, contour types 0–10 are redrawn in batch mode or when another tab
                ' is selected. Otherwise the image on screen is copied.
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 0) Then
                    outputImage = CreateConterPicture(0, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 1
                isOutputTarget = pictureInfo.IsSelectOutputConE
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 1) Then
                    outputImage = CreateConterPicture(1, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 2
                isOutputTarget = pictureInfo.IsSelectOutputConMag
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 2) Then
                    outputImage = CreateConterPicture(2, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 3
                isOutputTarget = pictureInfo.IsSelectOutputConSw
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 3) Then
                    outputImage = CreateConterPicture(3, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 4
                isOutputTarget = pictureInfo.IsSelectOutputConVertical
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 4) Then
                    outputImage = CreateConterPicture(4, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 5
                isOutputTarget = pictureInfo.IsSelectOutputConErr
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 5) Then
                    outputImage = CreateConterPicture(5, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 6
                isOutputTarget = pictureInfo.IsSelectOutputConPg
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 6) Then
                    outputImage = CreateConterPicture(6, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 7
                isOutputTarget = pictureInfo.IsSelectOutputConCor
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 7) Then
                    outputImage = CreateConterPicture(7, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 8
                isOutputTarget = pictureInfo.IsSelectOutputConEI
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 8) Then
                    outputImage = CreateConterPicture(8, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 9
                isOutputTarget = pictureInfo.IsSelectOutputConAbt
                ' The ABT data preparation runs only when this type is selected or no check was
                ' asked for, and only when mdlData.abtdata is empty. It follows the same steps as
                ' the save path.
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 9) Then
                    If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then
                        Return String.Empty
                    End If
                    If (mdlData.abtdata Is Nothing) Then
                        Pblc.TotalEnsNum = Pblc.TotalEnsNumNoAve
                        _mdlClicAction.InitializeAbtALLData()
                        _mdlClicAction.CalcDataCutFromAbtData(Pblc.finalData)
                        If (_MainForm.CheckBox_Analysis_Average.Checked) OrElse
                                (_MainForm.CheckBox_Average_Move.Checked) Then
                            Prcs4.CalcAverageData(Pblc.finalData)
                            If (Not Pblc.AverageData Is Nothing) AndAlso
                                    (0 < Pblc.AverageData.reTotalEnsNum) Then
                                Pblc.TotalEnsNum = Pblc.AverageData.reTotalEnsNum
                            End If
                        End If
                    End If
                    outputImage = CreateConterPicture(9, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 10
                isOutputTarget = pictureInfo.IsSelectOutputConFlux
                If (isBatchMode) OrElse (_MainForm.TabControl_Conter.SelectedIndex <> 10) Then
                    outputImage = CreateConterPicture(10, conterPictureBox.ClientSize.Width, conterPictureBox.ClientSize.Height)
                Else
                    outputImage = conterPictureBox.Image
                End If
            Case 11
                isOutputTarget = pictureInfo.IsSelectOutputVecTrack AndAlso Not Pblc.IsTeiten
                ' Outside batch mode, or when Pblc.IsTeiten is set, the image on
                ' PictureBox_TrackVector is copied as it is.
                If (isBatchMode) AndAlso Not (Pblc.IsTeiten) Then
                    outputImage = classDrawTrackVector.CreateTrackVectorPicture(_MainForm.PictureBox_TrackVector.ClientSize.Width, _MainForm.PictureBox_TrackVector.ClientSize.Height)
                Else
                    outputImage = _MainForm.PictureBox_TrackVector.Image
                End If
            Case 12
                isOutputTarget = pictureInfo.IsSelectOutputVecTimeseries
                If (isBatchMode) OrElse (DrawTSVector Is Nothing) OrElse (Not DrawTSVector.Visible) Then
                    If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then
                        Return String.Empty
                    End If
                    Dim closeAction As Boolean = False
                    ' The time-series vector form is shown only while drawing and closed again
                    ' only if it was hidden on entry.
                    If (DrawTSVector Is Nothing) OrElse (Not DrawTSVector.Visible) Then
                        DrawTSVector.Show()
                        closeAction = True
                    End If

                    If (_MainForm.RadioButton_ConterX_Kyori.Checked) Then
                        ' The size comes from the saved form size less 21 and 242 pixels, as in
                        ' the save path.
                        outputImage = ClassDrawTSVector.CreateVector_BT(Pblc.TsVectorFormInfo.FormSize.Width - 21, Pblc.TsVectorFormInfo.FormSize.Height - 242)
                    Else
                        outputImage = ClassDrawTSVector.CreateVector_TS(Pblc.TsVectorFormInfo.FormSize.Width - 21, Pblc.TsVectorFormInfo.FormSize.Height - 242)
                    End If

                    If (closeAction) Then
                        DrawTSVector.Close()
                    End If
                Else
                    outputImage = DrawTSVector.PictureBox_TSVec.Image
                End If

            Case 13
                isOutputTarget = pictureInfo.IsSelectOutputConFluxFloat
                isOutputTarget = True
                ' Type 13 copies the float contour picture box's current image, or the text-mode
                ' box's image, without redrawing it.
                outputImage = conterPictureBox.Image
            Case 14
                isOutputTarget = pictureInfo.IsSelectOutputAbtcal
                isOutputTarget = True
                ' In this method type 14 is the ABTcal picture from ABTForm, copied as shown. In
                ' CopyPictureFluxFloat, 14 is the vertical graph.
                outputImage = ABTForm.Picture_D1.Image
            Case Else
                Return String.Empty
        End Select

        '出力対象外は処理なし
        If (outputImage Is Nothing) Then Return String.Empty

        ' The tab selection read on entry is put back after an image was obtained.
        _MainForm.TabControl_Conter.SelectedIndex = currentSelectTabNo

        ' Types 13 and 14 always pass this check. Types 0–8, 10 and 11 stop here when their output
        ' flag is off and a check was asked for.
        If (isCheckOutputTarget) AndAlso (Not isOutputTarget) Then Return String.Empty


        'コントロールをビットマップに変換
        If (outputImage IsNot Nothing) Then
            Using bmp As New Bitmap(outputImage.Width, outputImage.Height)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.DrawImage(outputImage, 0, 0)
                End Using

                ' The flattened bitmap is placed on the clipboard with copy set to True, so it
                ' stays available after the Using block disposes it.
                Clipboard.SetDataObject(bmp, True)
            End Using
        End If

    End Function

End Class
