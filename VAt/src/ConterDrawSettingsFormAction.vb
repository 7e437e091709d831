' Drives the contour drawing settings form cfgConterDraw: it fills the form's lists, copies
' Pblc.ConterInfo into the controls and back, keeps an editable working copy of the named
' contour-line settings, and computes automatic color scales from the data arrays. Item2UI and
' UI2Item are the two ends of an edit session. Between them, line-setting edits go only to the
' module-level _conterlineInfoList, which UI2Item copies back. Per-tab controls are found by names
' built from a prefix plus the tab page caption, and tab page indices double as ConterTabType
' values. AutoColorScale sets _autoScaleTabIndex before CalcFilterData reads it, so those two
' steps must keep that order.
Imports System.Drawing.Text
Imports ZedGraph
Imports VAt.ClassGetData
Imports System.Drawing

Public Module ConterDrawSettingsFormAction

#Region "変数"
    ''' <summary>コンター線設定リスト</summary>
    Private _conterlineInfoList As List(Of ConterLineInfoClass) = Nothing
    ''' <summary>自動計算中のタブ</summary>
    Private _autoScaleTabIndex As Integer = -1
#End Region

#Region "フォームの初期化"
    ''' <summary>フォームの初期化</summary>
    Public Sub InitializeForm()
        ''フォント情報の取得
        GetFontType()
        '数値のフォントサイズコンボボックスの初期化
        InitializeFontSizeComboBox(cfgConterDraw.ComboBox_FontSize)
        'X軸のフォーマットコンボボックスの初期化
        InitializeDatetimeComboBox(cfgConterDraw.ComboBox_XSeriesFormat)
        'コンター線パターンコンボボックスの初期化
        InitializeConterLinePattern()

        '底質のコンターは、底質がある場合のみ使用可能にする
        If IsOpenBinaryFile OrElse IsOpenTextFile Then
            ' HasBottomTrackData is applied only when a binary or text file is open; otherwise
            ' both checkboxes keep whatever enabled state they already had.
            cfgConterDraw.CheckBox_BottomLineByoga.Enabled = HasBottomTrackData
            cfgConterDraw.CheckBox_BottomDeepPaint.Enabled = HasBottomTrackData
        End If
        ' The name box starts empty, so SaveConterlineSettings refuses to save until the user
        ' types a name.
        cfgConterDraw.TextBox_ConterLineSettingsName.Text = String.Empty
    End Sub

    ''' <summary>X軸のフォーマットのコンボボックスの初期化</summary>
    Public Sub InitializeDatetimeComboBox(ByRef targetComboBox As System.Windows.Forms.ComboBox)
        'コンボボックスのコンポーネントをクリア
        targetComboBox.DataSource = Nothing
        ' DataSource is detached first because the Items collection cannot be changed while a data
        ' source is bound. The Count guard skips the clear when the box holds nothing.
        If targetComboBox.Items.Count > 0 Then targetComboBox.Items.Clear()
        'コンボボックスへのデータソースの設定
        Dim setComboBox(6) As ComboBoxItem
        ' Each entry pairs a resource display text with a .NET custom date format string. UI2Item
        ' stores the Value string into XAxisSeriesFormat, and Item2UI selects an entry by matching
        ' that string. In these formats '/' is the culture's date separator, FF prints fractional
        ' seconds without trailing zeros, and 'h' is a literal letter.
        setComboBox(0) = New ComboBoxItem(My.Resources.TEXT_COMBOBOX_DATETIME_HMSF, "HH:mm:ss.FF")
        setComboBox(1) = New ComboBoxItem(My.Resources.TEXT_COMBOBOX_DATETIME_HMS, "HH:mm:ss")
        setComboBox(2) = New ComboBoxItem(My.Resources.TEXT_COMBOBOX_DATETIME_YMDHMS, "yyyy/MM/dd HH:mm:ss")
        setComboBox(3) = New ComboBoxItem(My.Resources.TEXT_COMBOBOX_DATETIME_YMDH, "yy/MM/dd HH'h'")
        setComboBox(4) = New ComboBoxItem(My.Resources.TEXT_COMBOBOX_DATETIME_YMD, "yy/MM/dd")
        setComboBox(5) = New ComboBoxItem(My.Resources.TEXT_COMBOBOX_DATETIME_MD, "MM/dd")
        setComboBox(6) = New ComboBoxItem(My.Resources.TEXT_COMBOBOX_DATETIME_MDHM, "MM/dd HH:mm")
        ' DisplayMember and ValueMember are set before DataSource, so binding uses the
        ' DisplayValue and Value properties from the start.
        targetComboBox.DisplayMember = "DisplayValue"
        targetComboBox.ValueMember = "Value"
        targetComboBox.DataSource = setComboBox
        ' Defaults to the first format until Item2UI selects the stored one.
        targetComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>数値フォントサイズのコンボボックス初期化</summary>
    Public Sub InitializeFontSizeComboBox(ByRef targetComboBox As System.Windows.Forms.ComboBox)
        '文字サイズコンボボックスの初期化
        targetComboBox.Items.Clear()
        ' Seventeen fixed sizes from 6 to 72 are added as Integer items. Item2UI sets the stored
        ' size through the Text property rather than by selecting an item.
        targetComboBox.Items.Add(6)
        targetComboBox.Items.Add(8)
        targetComboBox.Items.Add(9)
        targetComboBox.Items.Add(10)
        targetComboBox.Items.Add(11)
        targetComboBox.Items.Add(12)
        targetComboBox.Items.Add(14)
        targetComboBox.Items.Add(16)
        targetComboBox.Items.Add(18)
        targetComboBox.Items.Add(20)
        targetComboBox.Items.Add(22)
        targetComboBox.Items.Add(24)
        targetComboBox.Items.Add(26)
        targetComboBox.Items.Add(28)
        targetComboBox.Items.Add(36)
        targetComboBox.Items.Add(48)
        targetComboBox.Items.Add(72)
    End Sub

    ''' <summary>コンター線パターンの初期化</summary>
    Private Sub InitializeConterLinePattern()
        ' Pattern text is blanked here because GetConterLineInfoComboBox reads each box's Text
        ' before refilling it and writes it back afterwards, so leftover text would survive the
        ' refill.
        cfgConterDraw.ComboBox_ConterLinePattern_N.Text = String.Empty
        cfgConterDraw.ComboBox_ConterLinePattern_E.Text = String.Empty
        cfgConterDraw.ComboBox_ConterLinePattern_Mag.Text = String.Empty
        cfgConterDraw.ComboBox_ConterLinePattern_SW.Text = String.Empty
        cfgConterDraw.ComboBox_ConterLinePattern_Vertical.Text = String.Empty
        cfgConterDraw.ComboBox_ConterLinePattern_ERR.Text = String.Empty
        cfgConterDraw.ComboBox_ConterLinePattern_PG.Text = String.Empty
        cfgConterDraw.ComboBox_ConterLinePattern_COR.Text = String.Empty
        cfgConterDraw.ComboBox_ConterLinePattern_EI.Text = String.Empty
        cfgConterDraw.ComboBox_ConterLinePattern_ABT.Text = String.Empty
    End Sub

    ''' <summary>フォント情報の取得</summary>
    Public Sub GetFontType()
        ' Cleared first so that calling this again does not duplicate the family names. The Using
        ' block disposes the font collection once the names are copied.
        cfgConterDraw.ComboBox_FontType.Items.Clear()
        'フォントコレクションの初期化
        Using fc = New InstalledFontCollection
            'インストールされているすべてのフォントを順に処理
            For Each ff As FontFamily In fc.Families
                'コンボボックスに追加
                cfgConterDraw.ComboBox_FontType.Items.Add(ff.Name)
            Next
        End Using
    End Sub
#End Region

#Region "オブジェクト操作"
    ''' <summary>オブジェクト→フォーム</summary>
    Public Sub Item2UI()

        ' Loads every control from the shared Pblc.ConterInfo. The stored decimal-place values are
        ' used directly as list positions (value n selects item n), matching UI2Item, which stores
        ' SelectedIndex back. The X format is chosen by SelectedValue, so
        ' InitializeDatetimeComboBox must have run first.
        With Pblc.ConterInfo
            '横軸　小数点位置
            cfgConterDraw.ComboBox_XDecimalPlaces.SelectedIndex = .XAxisDigit
            'X軸ラベルフォーマットの変更。
            cfgConterDraw.ComboBox_XSeriesFormat.SelectedValue = .XAxisSeriesFormat
            '左右逆転処理を行う
            cfgConterDraw.CheckBox_LRReverse.Checked = .CanXAxisReverse

            '縦軸タイトル
            cfgConterDraw.TextBox_YJikuTitle.Text = .YAxisTitle
            '縦軸　小数点位置
            cfgConterDraw.ComboBox_YDecimalPlaces.SelectedIndex = .YAxisDigit
            'ゼロ位置をY軸に表示
            cfgConterDraw.CheckBox_DisplayYZero.Checked = Pblc.ConterInfo.CanDisplayYAxisZero
            'Y軸目盛　間隔
            cfgConterDraw.TextBox_YScaleInterval.Text = .YAxisScaleInterval.ToString
            '深度表示範囲
            cfgConterDraw.TextBox_DisplayMaxDepth.Text = .DisplayMaxDepth.ToString
            '最大深度を自動で取得する
            cfgConterDraw.CheckBox_AutoCalcMaxDepth.Checked = Pblc.ConterInfo.CanAutoCalcMaxDepth

            'フォントタイプ
            Dim fontName As String = .XScaleLabelFontName
            cfgConterDraw.ComboBox_FontType.Text = fontName
            '文字サイズコンボボックスの初期化
            cfgConterDraw.ComboBox_FontSize.Text = .XScaleLabelFontSize

            'サイドローブ下の線を引く
            cfgConterDraw.CheckBox_SideLobeByoga.Checked = .CanDrawSidelobeLine
            ' Colors are held as the BackColor of these buttons, and UI2Item reads them back from
            ' the same buttons. Until then, the button color is the only place an edited color is
            ' kept.
            cfgConterDraw.Button_SideLobeLineColor.BackColor = .SidelobeLineDownColor
            ' NumericUpDown.Value rejects values outside the control's Minimum and Maximum, so
            ' stored widths must lie within that range.
            cfgConterDraw.NumericUpDown_SideLobeLineWidth.Value = .SidelobeLineDownWidth
            cfgConterDraw.CheckBox_SideLobeDeepCut.Checked = .CanSidelobeDownCut

            '底質の線を引く
            cfgConterDraw.CheckBox_BottomLineByoga.Checked = .CanDrawBottomLine
            cfgConterDraw.Button_BottomLineColor.BackColor = .BottomLineColor
            cfgConterDraw.NumericUpDown_BottomLineWidth.Value = .BottomLineWidth
            '底質下を塗る
            cfgConterDraw.CheckBox_BottomDeepPaint.Checked = .CanDrawBottomArea
            cfgConterDraw.Button_BottomPaintColor.BackColor = .BottomAreaColor

            'Echo強度で空気部を塗る
            cfgConterDraw.CheckBox_AirPaintColor.Checked = .CanDrawAirMasking
            cfgConterDraw.Button_AirPaintColor.BackColor = .AirMaskColor

            '表面の線を引く
            cfgConterDraw.CheckBox_SurfaceLineByoga.Checked = .CanDrawSurfaceLine
            cfgConterDraw.Button_SurfaceLineColor.BackColor = .SurfaceLineColor
            cfgConterDraw.NumericUpDown_SurfaceLineWidth.Value = .SurfaceLineWidth
            '表面補正を行う
            cfgConterDraw.CheckBox_SurfaceUnderCut.Checked = .CanSurfaceCut
            ' Shown with ToString here and read back with Integer.TryParse in UI2Item.
            cfgConterDraw.TextBox_SurfaceUnderCut.Text = .SurfaceCutArea.ToString

            'コンター線情報
            _conterlineInfoList = New List(Of ConterLineInfoClass)(.ConterLineInfoList)
            'コンター線リストボックス
            GetConterLineInfoListBox()
            'コンター線用コンボボックス
            GetConterLineInfoComboBox()
        End With

        ' Runs after GetConterLineInfoComboBox has refilled the pattern boxes. GetColorInfo sets
        ' each pattern box's SelectedIndex, and that index must exist among the refilled items.
        ' The loop steps through ConterTabType from North to FLUX and uses each value as a tab
        ' page index.
        For cnt As ConterTabType = ConterTabType.North To ConterTabType.FLUX
            GetColorInfo(CInt(cnt))
        Next

    End Sub

    ''' <summary>フォーム→オブジェクト</summary>
    ''' <remarks></remarks>
    Public Sub UI2Item()

        '横軸　小数点位置
        Pblc.ConterInfo.XAxisDigit = cfgConterDraw.ComboBox_XDecimalPlaces.SelectedIndex
        'X軸ラベルフォーマットの変更。
        If cfgConterDraw.ComboBox_XSeriesFormat.SelectedValue IsNot Nothing Then
            ' SelectedValue is the format string of the bound item. When nothing is selected, the
            ' stored format is left as it was.
            Pblc.ConterInfo.XAxisSeriesFormat = cfgConterDraw.ComboBox_XSeriesFormat.SelectedValue.ToString
        Else
            Pblc.ConterInfo.XAxisSeriesFormat = Pblc.ConterInfo.XAxisSeriesFormat
        End If
        '左右逆転処理を行う
        Pblc.ConterInfo.CanXAxisReverse = cfgConterDraw.CheckBox_LRReverse.Checked

        '縦軸タイトル
        Pblc.ConterInfo.YAxisTitle = cfgConterDraw.TextBox_YJikuTitle.Text
        '縦軸　小数点位置
        Pblc.ConterInfo.YAxisDigit = cfgConterDraw.ComboBox_YDecimalPlaces.SelectedIndex
        'ゼロ位置をY軸に表示
        Pblc.ConterInfo.CanDisplayYAxisZero = cfgConterDraw.CheckBox_DisplayYZero.Checked
        'Y軸目盛　間隔
        Integer.TryParse(cfgConterDraw.TextBox_YScaleInterval.Text, Pblc.ConterInfo.YAxisScaleInterval)
        '深度表示範囲
        Single.TryParse(cfgConterDraw.TextBox_DisplayMaxDepth.Text, Pblc.ConterInfo.DisplayMaxDepth)
        '最大深度を自動で取得する
        Pblc.ConterInfo.CanAutoCalcMaxDepth = cfgConterDraw.CheckBox_AutoCalcMaxDepth.Checked

        'サイドローブ下の線を引く
        Pblc.ConterInfo.CanDrawSidelobeLine = cfgConterDraw.CheckBox_SideLobeByoga.Checked
        ' Each color is taken from the button's BackColor, the same buttons Item2UI painted.
        Pblc.ConterInfo.SidelobeLineDownColor = cfgConterDraw.Button_SideLobeLineColor.BackColor
        Pblc.ConterInfo.SidelobeLineDownWidth = cfgConterDraw.NumericUpDown_SideLobeLineWidth.Value
        Pblc.ConterInfo.CanSidelobeDownCut = cfgConterDraw.CheckBox_SideLobeDeepCut.Checked

        '底質の線を引く
        Pblc.ConterInfo.CanDrawBottomLine = cfgConterDraw.CheckBox_BottomLineByoga.Checked
        Pblc.ConterInfo.BottomLineColor = cfgConterDraw.Button_BottomLineColor.BackColor
        Pblc.ConterInfo.BottomLineWidth = cfgConterDraw.NumericUpDown_BottomLineWidth.Value
        '底質下を塗る
        Pblc.ConterInfo.CanDrawBottomArea = cfgConterDraw.CheckBox_BottomDeepPaint.Checked
        Pblc.ConterInfo.BottomAreaColor = cfgConterDraw.Button_BottomPaintColor.BackColor

        'Echo強度で空気部を塗る
        Pblc.ConterInfo.CanDrawAirMasking = cfgConterDraw.CheckBox_AirPaintColor.Checked
        Pblc.ConterInfo.AirMaskColor = cfgConterDraw.Button_AirPaintColor.BackColor

        '表面の線を引く
        Pblc.ConterInfo.CanDrawSurfaceLine = cfgConterDraw.CheckBox_SurfaceLineByoga.Checked
        Pblc.ConterInfo.SurfaceLineColor = cfgConterDraw.Button_SurfaceLineColor.BackColor
        Pblc.ConterInfo.SurfaceLineWidth = cfgConterDraw.NumericUpDown_SurfaceLineWidth.Value
        '表面補正を行う
        Pblc.ConterInfo.CanSurfaceCut = cfgConterDraw.CheckBox_SurfaceUnderCut.Checked
        ' Text with a decimal point, such as 1.5, is not accepted by Integer.TryParse here.
        Integer.TryParse(cfgConterDraw.TextBox_SurfaceUnderCut.Text, Pblc.ConterInfo.SurfaceCutArea)

        '集約したコンター線情報をItemに返す
        Pblc.ConterInfo.ConterLineInfoList = New List(Of ConterLineInfoClass)(_conterlineInfoList)

        'カラースケールタブの値をすべてItemに適用する
        For cnt As ConterTabType = ConterTabType.North To ConterTabType.FLUX
            ' Each tab page's controls are written into the object that GetConterDrawInfo returns
            ' for the same index.
            SetColorInfo(CInt(cnt))
        Next

    End Sub

    ''' <summary>コンター線設定リストボックス</summary>
    ''' <remarks></remarks>
    Public Sub GetConterLineInfoListBox()
        ' Rebuilds the list box from _conterlineInfoList in list order after clearing it, so list
        ' box position i matches list entry i. DeleteConterlineSettings, GetConterLineInfo and
        ' UpdateConterlineSettings rely on that pairing.
        Dim targetInfoList As List(Of ConterLineInfoClass) = _conterlineInfoList

        cfgConterDraw.ListBox_ConterLineSettings.Items.Clear()
        For cnt As Integer = 0 To targetInfoList.Count - 1
            cfgConterDraw.ListBox_ConterLineSettings.Items.Add(targetInfoList(cnt).Name)
        Next

    End Sub

    ''' <summary>コンター線設定コンボボックス</summary>
    ''' <remarks></remarks>
    Public Sub GetConterLineInfoComboBox()
        Dim targetInfoList As List(Of ConterLineInfoClass) = _conterlineInfoList
        ' The pattern box is used without a null check, so each of tab pages 0 to 9 must contain a
        ' control whose name starts with ComboBox_ConterLinePattern_ plus the page caption.
        Dim targetCombobox As ComboBox = Nothing
        Dim inputText As String = String.Empty

        'コンター線のコンボボックスに設定を投入
        For cnt As Integer = 0 To 9
            'コンター線Comboboxの取得
            targetCombobox = GetConterLinePatternComboBox(cfgConterDraw.TabControl_ColorSettings.TabPages(cnt))
            'コンボボックスの値取得
            inputText = targetCombobox.Text

            'コンボボックスクリア
            targetCombobox.Items.Clear()
            'コンボボックスに設定を投入
            For l_cnt = 0 To targetInfoList.Count - 1
                ' Every pattern box gets the setting names in list order, so a pattern box's
                ' SelectedIndex is a position in _conterlineInfoList, not a name.
                targetCombobox.Items.Add(targetInfoList(l_cnt).Name)
            Next
            ' Restores the text read before the clear, because Items.Clear would otherwise drop
            ' the shown pattern.
            targetCombobox.Text = inputText
        Next

    End Sub

    ''' <summary>コンター線設定</summary>
    ''' <param name="index">リストボックスのインデックス</param>
    ''' <remarks></remarks>
    Public Sub GetConterLineInfo(ByVal index As Integer)
        ' index is a list box position and addresses _conterlineInfoList directly, which relies on
        ' both holding the same order. A position outside the list throws
        ' ArgumentOutOfRangeException.
        Dim targetInfo As ConterLineInfoClass = _conterlineInfoList(index)
        Dim lineNumberTextBox As System.Windows.Forms.TextBox = Nothing
        Dim lineColorButton As System.Windows.Forms.Button = Nothing
        Dim lineWidthNumericUpDown As System.Windows.Forms.NumericUpDown = Nothing

        cfgConterDraw.TextBox_ConterLineSettingsName.Text = targetInfo.Name
        ' LineCount is shown as text; ChangeConterlineSettingsVisible parses this box to decide
        ' which rows appear.
        cfgConterDraw.ComboBox_ConterLineCount.Text = targetInfo.LineCount.ToString

        ' All seven rows are filled whatever LineCount is, and element cnt - 1 of each array
        ' belongs to row cnt.
        For cnt As Integer = 1 To 7
            '番号を含むコントロール名からコントロールを取得する。
            lineNumberTextBox = GetConterLineNumberTextBox(cnt)
            lineColorButton = GetConterLineColorButton(cnt)
            lineWidthNumericUpDown = GetConterLineWidthNumericUpDown(cnt)

            'NULLチェック
            If lineNumberTextBox IsNot Nothing AndAlso lineColorButton IsNot Nothing AndAlso lineWidthNumericUpDown IsNot Nothing Then
                lineNumberTextBox.Text = targetInfo.LineNumbers(cnt - 1)
                ' Only R, G and B are read from the stored color, and alpha is fixed at 255, so
                ' the button always shows it opaque.
                lineColorButton.BackColor = Color.FromArgb(255, targetInfo.LineColors(cnt - 1).R, targetInfo.LineColors(cnt - 1).G, targetInfo.LineColors(cnt - 1).B)
                lineWidthNumericUpDown.Value = targetInfo.LineWidths(cnt - 1)
            End If

        Next

    End Sub
#End Region

#Region "UIコントロール操作"
    ''' <summary>項目の取得</summary>
    Public Sub GetColorInfo(ByVal conterTabType As Integer)
        'Picture
        Dim drawTarget As CommonDrawInfoClass = GetConterDrawInfo(CType(conterTabType, ConterTabType))
        Dim targetInfo As ColorInfo = Nothing
        Dim targetColorIndex As String = String.Empty

        Dim targetButton As System.Windows.Forms.Button = Nothing
        ' The tab page is chosen by the same integer that selected drawTarget, so tab page order
        ' must match the ConterTabType order.
        Dim targetTabPage As TabPage = cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType)
        'カラーパターン
        For idxColor As Integer = 0 To 9
            ' Positions 0 to 9 map to the button suffixes Min, 1 to 7, Max and Bad, and numbered
            ' suffixes 1 to 7 read ColorInfos(0) to ColorInfos(6). For example, idxColor 3 builds
            ' Button_Color3_ plus the page caption and shows ColorInfos(2).
            Select Case idxColor
                Case 0
                    targetColorIndex = "Min"
                    targetInfo = drawTarget.MinColorInfo
                Case 8
                    targetColorIndex = "Max"
                    targetInfo = drawTarget.MaxColorInfo
                Case 9
                    targetColorIndex = "Bad"
                    targetInfo = drawTarget.BadColorInfo
                Case Else
                    targetColorIndex = CStr(idxColor)
                    targetInfo = drawTarget.ColorInfos(idxColor - 1)
            End Select

            ' A missing button is skipped, so a tab that lacks one of these buttons still loads
            ' the rest.
            targetButton = GetConterColorButton(targetTabPage, targetColorIndex)
            If targetButton IsNot Nothing Then
                targetButton.BackColor = Color.FromArgb(255, targetInfo.R, targetInfo.G, targetInfo.B)
            End If

        Next

        '除外データScale
        Dim tabPageName As String = targetTabPage.Text
        ' The ColorScaleMax box shows BadColorFilter, the threshold above which AutoColorScale
        ' ignores values when computing a range.
        Dim targetControlName As String = String.Format("TextBox_ColorScaleMax_{0}", tabPageName)
        ' Controls.Find with False searches only the page's direct children and needs the exact
        ' name, unlike GetControlFromTabPage, which matches by prefix.
        Dim targetControl As Control = targetTabPage.Controls.Find(targetControlName, False).FirstOrDefault

        If targetControl IsNot Nothing Then
            targetControl.Text = drawTarget.BadColorFilter.ToString
        End If

        'カラースケール
        Dim targetTextBox As System.Windows.Forms.TextBox = Nothing
        Dim tgtName As String = String.Empty

        ' Scale boxes are matched by the prefix TextBox_ColorScale{n}_, and the inner loop does
        ' not stop at a hit, so the last matching child wins. Box n shows ColorInfos(n - 1).Scale.
        For cnt As Integer = 1 To 7
            tgtName = String.Format("TextBox_ColorScale{0}_", cnt)
            For Each item As System.Windows.Forms.Control In targetTabPage.Controls
                If item.Name.StartsWith(tgtName) Then
                    targetTextBox = CType(item, System.Windows.Forms.TextBox)
                End If
            Next

            If targetTextBox IsNot Nothing Then
                'Scaleの設定
                targetTextBox.Text = drawTarget.ColorInfos(cnt - 1).Scale.ToString
            End If
        Next

        '単位
        targetControlName = String.Format("TextBox_Unit_{0}", tabPageName)
        targetControl = targetTabPage.Controls.Find(targetControlName, False).FirstOrDefault
        If targetControl IsNot Nothing Then
            targetControl.Text = drawTarget.UnitText
        End If

        'コンター線フラグ
        targetControlName = String.Format("CheckBox_ConterLine_{0}", tabPageName)
        targetControl = targetTabPage.Controls.Find(targetControlName, False).FirstOrDefault
        If targetControl IsNot Nothing Then
            DirectCast(targetControl, CheckBox).Checked = drawTarget.UseConterLine
        End If

        'コンター線パターン
        targetControlName = String.Format("ComboBox_ConterLinePattern_{0}", tabPageName)
        targetControl = targetTabPage.Controls.Find(targetControlName, False).FirstOrDefault
        If targetControl IsNot Nothing Then
            ' The stored pattern position must be -1 or within the items filled by
            ' GetConterLineInfoComboBox; otherwise the SelectedIndex setter throws.
            DirectCast(targetControl, ComboBox).SelectedIndex = drawTarget.ConterLinePattern
        End If

        'マイナスの時に色を反転させる
        targetControlName = String.Format("CheckBox_NegativeReverse_{0}", tabPageName)
        targetControl = targetTabPage.Controls.Find(targetControlName, False).FirstOrDefault
        If targetControl IsNot Nothing Then
            DirectCast(targetControl, CheckBox).Checked = drawTarget.UseNegativeReverse
        End If

        ' The preview bar is redrawn last, after the buttons have their colors, because
        ' DrawConterColorGradationPicture reads the colors back from those buttons.
        DrawConterColorGradationPicture(conterTabType)

    End Sub

    ''' <summary>項目の適用</summary>
    ''' <param name="conterTabType">処理対象の要素</param>
    ''' <remarks></remarks>
    Public Sub SetColorInfo(ByVal conterTabType As Integer)
        'Picture
        Dim drawTarget As CommonDrawInfoClass = GetConterDrawInfo(CType(conterTabType, ConterTabType))
        '色の配列を先に取っておく
        Dim lColorList As New List(Of Color)

        Dim targetColorIndex As String = String.Empty
        ' Buttons are read in the order Min, 1 to 7, Max, Bad. lColorList index 0 is Min, 8 is Max
        ' and 9 is Bad, and indices 1 to 7 go to ColorInfos(0) to ColorInfos(6).
        For idxColor As Integer = 0 To 9
            targetColorIndex = CStr(idxColor)
            If idxColor = 0 Then targetColorIndex = "Min"
            If idxColor = 8 Then targetColorIndex = "Max"
            If idxColor = 9 Then targetColorIndex = "Bad"

            lColorList.Add(GetIdxColor(cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType), targetColorIndex))
        Next

        '色の計算は文字と数字にする
        drawTarget.MinColorInfo.R = lColorList(0).R
        drawTarget.MinColorInfo.G = lColorList(0).G
        drawTarget.MinColorInfo.B = lColorList(0).B

        drawTarget.MaxColorInfo.R = lColorList(8).R
        drawTarget.MaxColorInfo.G = lColorList(8).G
        drawTarget.MaxColorInfo.B = lColorList(8).B

        drawTarget.BadColorInfo.R = lColorList(9).R
        drawTarget.BadColorInfo.G = lColorList(9).G
        drawTarget.BadColorInfo.B = lColorList(9).B
        ' Only R, G and B are copied, so any alpha on a button is dropped; GetColorInfo later
        ' rebuilds each color with alpha 255.
        For idxNo As Integer = 1 To 7
            drawTarget.ColorInfos(idxNo - 1).R = lColorList(idxNo).R
            drawTarget.ColorInfos(idxNo - 1).G = lColorList(idxNo).G
            drawTarget.ColorInfos(idxNo - 1).B = lColorList(idxNo).B
        Next

        '除外データScale
        Dim tabPageName As String = cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType).Text
        Dim targetControlName As String = String.Format("TextBox_ColorScaleMax_{0}", tabPageName)
        Dim targetControl As Control = cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType).Controls.Find(targetControlName, False).FirstOrDefault
        If targetControl IsNot Nothing Then
            ' Single.TryParse writes 0 when the text does not parse, so invalid input stores 0
            ' rather than keeping the old value. The same holds for every TryParse in this module.
            ' A decimal such as 2.5 is stored rounded (2), since BadColorFilter holds whole numbers.
            Single.TryParse(targetControl.Text, drawTarget.BadColorFilter)
        End If

        'カラースケール
        Dim targetTextBox As System.Windows.Forms.TextBox = Nothing
        Dim tgtName As String = String.Empty

        ' Uses the same prefix lookup as GetColorInfo in reverse: box n is parsed into
        ' ColorInfos(n - 1).Scale.
        For cnt As Integer = 1 To 7
            tgtName = String.Format("TextBox_ColorScale{0}_", cnt)
            For Each item As System.Windows.Forms.Control In cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType).Controls
                If item.Name.StartsWith(tgtName) Then
                    targetTextBox = CType(item, System.Windows.Forms.TextBox)
                End If
            Next

            If targetTextBox IsNot Nothing Then
                'Scaleの設定
                Single.TryParse(targetTextBox.Text, drawTarget.ColorInfos(cnt - 1).Scale)
            End If

        Next

        '単位
        targetControlName = String.Format("TextBox_Unit_{0}", tabPageName)
        targetControl = cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType).Controls.Find(targetControlName, False).FirstOrDefault
        If targetControl IsNot Nothing Then
            drawTarget.UnitText = targetControl.Text
        End If

        'コンター線フラグ
        targetControlName = String.Format("CheckBox_ConterLine_{0}", tabPageName)
        targetControl = cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType).Controls.Find(targetControlName, False).FirstOrDefault
        If targetControl IsNot Nothing Then
            drawTarget.UseConterLine = DirectCast(targetControl, CheckBox).Checked
        End If

        'コンター線パターン
        If drawTarget.UseConterLine = True Then
            ' The pattern is read only while the contour-line flag is on, so with the flag off the
            ' previously stored ConterLinePattern is kept. A box with no selection stores -1.
            targetControlName = String.Format("ComboBox_ConterLinePattern_{0}", tabPageName)
            targetControl = cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType).Controls.Find(targetControlName, False).FirstOrDefault
            If targetControl IsNot Nothing Then
                drawTarget.ConterLinePattern = DirectCast(targetControl, ComboBox).SelectedIndex
            End If
        End If

        'マイナスの時に色を反転させる
        targetControlName = String.Format("CheckBox_NegativeReverse_{0}", tabPageName)
        targetControl = cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType).Controls.Find(targetControlName, False).FirstOrDefault
        If targetControl IsNot Nothing Then
            drawTarget.UseNegativeReverse = DirectCast(targetControl, CheckBox).Checked
        End If

    End Sub

    ''' <summary>色の取得</summary>
    ''' <param name="conterTabType">処理対象の要素</param>
    ''' <remarks></remarks>
    Public Sub SetColorValue(ByVal conterTabType As Integer)
        'Picture
        Dim drawTarget As CommonDrawInfoClass = GetConterDrawInfo(CType(conterTabType, ConterTabType))
        '色の配列を先に取っておく
        Dim lColorList As New List(Of Color)

        ' Copies only the button colors and the exclusion threshold. SetColorInfo also takes the
        ' scales, unit and flags.
        Dim targetColorIndex As String = String.Empty
        For idxColor As Integer = 0 To 9
            targetColorIndex = CStr(idxColor)
            If idxColor = 0 Then targetColorIndex = "Min"
            If idxColor = 8 Then targetColorIndex = "Max"
            If idxColor = 9 Then targetColorIndex = "Bad"

            lColorList.Add(GetIdxColor(cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType), targetColorIndex))
        Next

        '色の計算は文字と数字にする
        drawTarget.MinColorInfo.R = lColorList(0).R
        drawTarget.MinColorInfo.G = lColorList(0).G
        drawTarget.MinColorInfo.B = lColorList(0).B

        drawTarget.MaxColorInfo.R = lColorList(8).R
        drawTarget.MaxColorInfo.G = lColorList(8).G
        drawTarget.MaxColorInfo.B = lColorList(8).B

        drawTarget.BadColorInfo.R = lColorList(9).R
        drawTarget.BadColorInfo.G = lColorList(9).G
        drawTarget.BadColorInfo.B = lColorList(9).B

        For idxNo As Integer = 1 To 7
            drawTarget.ColorInfos(idxNo - 1).R = lColorList(idxNo).R
            drawTarget.ColorInfos(idxNo - 1).G = lColorList(idxNo).G
            drawTarget.ColorInfos(idxNo - 1).B = lColorList(idxNo).B
        Next


        Dim tabPageName As String = cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType).Text
        '除外データScale
        Dim targetControlName As String = String.Format("TextBox_ColorScaleMax_{0}", tabPageName)
        ' First is used instead of FirstOrDefault, so this method requires the ColorScaleMax box
        ' to exist on the page; otherwise First throws InvalidOperationException.
        Dim targetControl As Control = cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType).Controls.Find(targetControlName, False).First
        ' The threshold is parsed as Integer here, so text with a decimal point is not accepted.
        Integer.TryParse(targetControl.Text, drawTarget.BadColorFilter)

    End Sub

    ''' <summary>
    ''' Reads only the seven scale boxes of one tab into ColorInfos(0) to ColorInfos(6) and leaves
    ''' colors and other settings untouched. It stops at the first number for which no box has been
    ''' found.
    ''' </summary>
    Public Sub UI2ScaleValue(ByVal conterTabType As Integer)
        'Picture
        Dim drawTarget As CommonDrawInfoClass = GetConterDrawInfo(CType(conterTabType, ConterTabType))

        'カラースケール
        Dim targetTextBox As System.Windows.Forms.TextBox = Nothing
        Dim tgtName As String = String.Empty

        For cnt As Integer = 1 To 7
            tgtName = String.Format("TextBox_ColorScale{0}_", cnt)
            For Each item As System.Windows.Forms.Control In cfgConterDraw.TabControl_ColorSettings.TabPages(conterTabType).Controls
                If item.Name.StartsWith(tgtName) Then
                    targetTextBox = CType(item, System.Windows.Forms.TextBox)
                End If
            Next
            '取得できない場合はコントロールが存在しないということであるため中断。
            If targetTextBox Is Nothing Then Exit For

            'Scaleの設定
            Single.TryParse(targetTextBox.Text, drawTarget.ColorInfos(cnt - 1).Scale)

        Next

    End Sub

    ''' <summary>選択したTABからコンター図の元になっているクラスを取得する</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConterDrawInfo(ByVal tabType As Integer) As CommonDrawInfoClass
        ' An index outside the North to FLUX cases matches nothing, and Nothing is returned.
        Dim drawTarget As CommonDrawInfoClass = Nothing

        ' Each tab maps to its own object inside Pblc.ConterInfo; the Velocity tab maps to the
        ' magnitude object and the Axis tab to the stream-wise one.
        Select Case tabType
            Case ConterTabType.North
                drawTarget = Pblc.ConterInfo.ConterNorthInfo
            Case ConterTabType.East
                drawTarget = Pblc.ConterInfo.ConterEastInfo
            Case ConterTabType.Velocity
                drawTarget = Pblc.ConterInfo.ConterMagnitudeInfo
            Case ConterTabType.Axis
                drawTarget = Pblc.ConterInfo.ConterStreamWiseInfo
            Case ConterTabType.Vertical
                drawTarget = Pblc.ConterInfo.ConterVerticalInfo
            Case ConterTabType.ErrorVelocity
                drawTarget = Pblc.ConterInfo.ConterErrorVelocityInfo
            Case ConterTabType.PercentGood
                drawTarget = Pblc.ConterInfo.ConterPersentGoodInfo
            Case ConterTabType.Correlation
                drawTarget = Pblc.ConterInfo.ConterCorrilationInfo
            Case ConterTabType.Echo
                drawTarget = Pblc.ConterInfo.ConterEchoInfo
            Case ConterTabType.ABT
                drawTarget = Pblc.ConterInfo.ConterABTInfo
            Case ConterTabType.FLUX
                drawTarget = Pblc.ConterInfo.ConterWaterFluxInfo
        End Select

        Return drawTarget
    End Function

    ''' <summary>コンターの元になったデータを取得する</summary>
    ''' <param name="conterTabType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConterData(ByVal tabType As Integer) As Single(,)
        ' Returns Nothing for an unmatched index, and AutoColorScale stops early when it gets
        ' Nothing.
        Dim baseData(,) As Single = Nothing
        Select Case tabType
            Case ConterTabType.North
                baseData = GetVelocityN()
            Case ConterTabType.East
                baseData = GetVelocityE()
            Case ConterTabType.Velocity
                baseData = GetVelocity()
            Case ConterTabType.Axis
                baseData = GetVelocitySW()
            Case ConterTabType.Vertical
                baseData = GetVelocityVertical()
            Case ConterTabType.ErrorVelocity
                baseData = GetVelocityErr()
            Case ConterTabType.PercentGood
                baseData = GetPersentGoodValue()
            Case ConterTabType.Correlation
                baseData = GetCorrelationValue()
            Case ConterTabType.Echo
                baseData = GetEchoValue()
            Case ConterTabType.ABT
                baseData = GetABTValue()
            Case ConterTabType.FLUX
                ' The FLUX data come from _mdlCalcDischarge rather than from the getters used by
                ' the other tabs.
                baseData = _mdlCalcDischarge.GetWaterFluxData()
        End Select

        Return baseData
    End Function

#End Region

#Region "コンターカラースケール関連処理"

    ''' <summary>ColorGradationのデータの描画。</summary>
    Public Sub DrawConterColorGradationPicture(ByVal tabIndex As Integer)

        ' tabIndex is a tab page index, so the page must carry the Min, numbered and Max color
        ' buttons read below.
        Dim currentTab As TabPage = cfgConterDraw.TabControl_ColorSettings.TabPages(tabIndex)
        '色の配列を先に取っておく
        Dim lColorList As New List(Of Color)

        ' Only the nine scale colors Min, 1 to 7 and Max are gathered; the Bad color is not part
        ' of the bar.
        For idxColor As Integer = 0 To 8
            Dim targetColorIndex As String = CStr(idxColor)
            If idxColor = 0 Then targetColorIndex = "Min"
            If idxColor = 8 Then targetColorIndex = "Max"
            'カラースケール部分に書かれる数字
            lColorList.Add(GetIdxColor(currentTab, targetColorIndex))
        Next
        '選択されたタブの自動取得されたカラースケールをグラデーションリストに落とす。
        Dim readGradationList As List(Of Color) = CreateGradationList(lColorList)

        'タブの中にあるPictureControlから対象のものを取り出す
        Dim targetPictureBox As System.Windows.Forms.PictureBox = Nothing
        ' The first child whose name starts with PictureBox_ColorPattern_ is used. A tab without
        ' one draws nothing.
        For Each item As System.Windows.Forms.Control In currentTab.Controls
            If item.Name.StartsWith("PictureBox_ColorPattern_") Then
                targetPictureBox = CType(item, System.Windows.Forms.PictureBox)
                Exit For
            End If
        Next

        If targetPictureBox IsNot Nothing Then
            ' A bitmap the size of the box is created only once. Later calls draw over the same
            ' image, so resizing the box does not resize the bitmap.
            If targetPictureBox.Image Is Nothing Then
                targetPictureBox.Image = New Bitmap(targetPictureBox.Width, targetPictureBox.Height)
            End If
            'グラデーション描画
            CreateColorBar(True, lColorList, readGradationList, targetPictureBox.Image)
            ' Refresh repaints the box, since drawing into its Image alone does not trigger a
            ' repaint.
            targetPictureBox.Refresh()
        End If

    End Sub

    ''' <summary>カラースケールの自動計算(すべてのTAB)</summary>
    Public Sub CalcuteAutoColorScaleAll()
        ' Iterates the integers 0 to FLUX and treats each one as both a ConterTabType and a tab
        ' page index.
        For cnt As Integer = 0 To ConterTabType.FLUX
            AutoColorScale(cnt)
        Next
    End Sub

    ''' <summary>カラースケールの自動計算</summary>
    Public Sub AutoColorScale(ByVal tabIndex As Integer)

        ' Tabs for which GetConterData returns Nothing keep their existing scales.
        Dim drawTarget As CommonDrawInfoClass = GetConterDrawInfo(tabIndex)
        Dim baseData As Single(,) = GetConterData(tabIndex)

        If baseData Is Nothing Then
            Return
        End If

        'データ配列の取得
        _autoScaleTabIndex = tabIndex
        ' _autoScaleTabIndex is assigned just before this call because CalcFilterData reads it to
        ' decide whether cell 0 is included.
        Dim readData As Single() = CalcFilterData(baseData)

        If readData Is Nothing Then Return

        ' Values equal to 9999, the mask the value getters write, values of 999.9, and values
        ' above the tab's BadColorFilter are all dropped before the range is taken.
        Dim filterMax As Double = drawTarget.BadColorFilter
        Dim targetData As IEnumerable(Of Single) = readData.Cast(Of Single).Where(Function(p) p <> 9999 AndAlso p <> 999.9F AndAlso p <= filterMax)
        Dim valueMin As Single = 0
        Dim valueMax As Single = 0
        ' When no values remain, both ends stay 0, so every scale step becomes 0.
        If targetData.Any Then
            valueMin = targetData.Min
            valueMax = targetData.Max
        End If

        '両方プラス、両方マイナス。という事であればOK
        '片一方がゼロ、ということであればそのとおりの値となる。
        '例えば最小が0.1最大が140という全く軸調整のされていない場合があり得るため
        '調整としては0.1づらす必要がある。
        'Nとか読んでいると、7とか10とかの半端な数になるため、ゼロに加算する調整をかける
        If tabIndex <> ConterTabType.Vertical Then
            ' Outside the Vertical tab, the ends are widened outward to multiples of 10. For
            ' example, 3.2 and 137 become 0 and 140, and a negative maximum of -23 is floored to
            ' -30.
            valueMin = Math.Floor(valueMin / 10) * 10
            If valueMax < 0 Then
                valueMax = Math.Floor(valueMax / 10) * 10
            Else
                valueMax = Math.Ceiling(valueMax / 10) * 10
            End If
        Else
            ' The Vertical tab rounds outward to 0.1 instead; for example, -0.23 and 0.41 become
            ' -0.3 and 0.5.
            valueMin = Math.Floor(valueMin * 10) / 10
            If valueMax < 0 Then
                valueMax = Math.Floor(valueMax * 10) / 10
            Else
                valueMax = Math.Ceiling(valueMax * 10) / 10
            End If
        End If
        Select Case tabIndex
            Case ConterTabType.North, ConterTabType.East, ConterTabType.Axis, ConterTabType.Vertical, ConterTabType.ErrorVelocity
                ' Signed tabs get a range symmetric about zero when it spans zero: the end with
                ' the smaller magnitude is replaced by the mirror of the other. For example, -10
                ' and 60 become -60 and 60.
                If (valueMin <= 0 AndAlso 0 <= valueMax) OrElse (0 <= valueMin AndAlso valueMax <= 0) Then
                    If Math.Abs(valueMin) < Math.Abs(valueMax) Then
                        valueMin = -valueMax
                    Else
                        valueMax = Math.Abs(valueMin)
                    End If
                End If
            ' FLUX keeps a negative minimum, but a positive minimum is lowered to 0.
            Case ConterTabType.FLUX
                If valueMin > 0 Then
                    valueMin = 0
                End If
            ' Every other tab, such as Echo or PercentGood, starts at 0. For example, data from 30
            ' to 87 gives 30 and 90 above, and then 0 to 90.
            Case Else
                valueMin = 0
        End Select

        '6等分とする
        Dim diffValue As Single = (valueMax - valueMin) / 6

        ' The range is cut into six equal steps, and the unrounded ends go to ColorInfos(0) and
        ' ColorInfos(6), filling the seven scale slots.
        drawTarget.ColorInfos(0).Scale = valueMin
        drawTarget.ColorInfos(6).Scale = valueMax

        Dim workedScaleValue As Single = 0
        For cnt As Integer = 1 To 5
            ' Inner steps are rounded away from zero to 0.1. For -60 to 60 the step is 20, giving
            ' -40, -20, 0, 20 and 40. For -0.5 to 0.5 the step is about 0.1667, so the first inner
            ' steps become -0.4 and -0.2.
            workedScaleValue = valueMin + (diffValue * cnt)
            If workedScaleValue < 0 Then
                workedScaleValue = Math.Floor(workedScaleValue * 10) / 10
            Else
                workedScaleValue = Math.Ceiling(workedScaleValue * 10) / 10
            End If
            drawTarget.ColorInfos(cnt).Scale = workedScaleValue
        Next


    End Sub

    ''' <summary>フィルタをかけたコンター表示値を返す。</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CalcFilterData(ByVal baseData As Single(,)) As Single()
        '全データ出力用
        Dim fullDataLLine As New List(Of Single)
        '全トラック数
        Dim loopFrom As Integer = 1
        ' The first cell is included only when the tab being auto-scaled is ABT. In every other
        ' case cell 0 is skipped.
        If _autoScaleTabIndex = ConterTabType.ABT Then loopFrom = 0

        ' An empty array yields an empty result. Otherwise the loops run over TotalEnsNum profiles
        ' and finalData.NumberCell cells rather than the array's own bounds, so baseData must be
        ' at least that large in both dimensions.
        If baseData.Length = 0 Then Return fullDataLLine.ToArray
        'コンター用の配列を取得
        For cntProf As Integer = 0 To TotalEnsNum - 1
            For cntCell As Integer = loopFrom To finalData.NumberCell - 1
                ' Values are flattened profile by profile into one list for the range search in
                ' AutoColorScale.
                fullDataLLine.Add(baseData(cntProf, cntCell))
            Next
        Next
        Return fullDataLLine.ToArray
    End Function

    ''' <summary>Scale値のコントロールセット</summary>
    ''' <remarks></remarks>
    Public Sub ScaleValue2UIAll()
        ' Shows each tab's stored scales in its text boxes, the counterpart of UI2ScaleValue.
        For cnt As Integer = 0 To ConterTabType.FLUX
            ScaleValue2UI(cnt)
        Next
    End Sub

    ''' <summary>Scale値のコントロールセット</summary>
    ''' <param name="tabIndex"></param>
    ''' <remarks></remarks>
    Public Sub ScaleValue2UI(ByVal tabIndex As Integer)
        ' Writes ColorInfos(n - 1).Scale into box n using the same prefix lookup as UI2ScaleValue,
        ' and stops when no box has been found.
        Dim drawTarget As CommonDrawInfoClass = GetConterDrawInfo(tabIndex)
        Dim targetTextBox As System.Windows.Forms.TextBox = Nothing
        Dim targetControlName As String = String.Empty

        For cnt As Integer = 1 To 7
            targetControlName = String.Format("TextBox_ColorScale{0}_", cnt)
            For Each item As System.Windows.Forms.Control In cfgConterDraw.TabControl_ColorSettings.TabPages(tabIndex).Controls
                If item.Name.StartsWith(targetControlName) Then
                    targetTextBox = CType(item, System.Windows.Forms.TextBox)
                End If
            Next
            '取得できない場合はコントロールが存在しないということであるため中断。
            If targetTextBox Is Nothing Then Exit For

            'Scaleの設定
            targetTextBox.Text = drawTarget.ColorInfos(cnt - 1).Scale.ToString
        Next

    End Sub
#End Region

#Region "コンター用データ取得関連処理"
    ''' <summary>Echo強度のコンター表示値を返す。</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetEchoValue() As Single(,)
        '全データ出力用
        Dim fullDataLLine(,,) As Single = GetEcho()

        ' Dimension 0 of the GetEcho array is indexed by beam 0 to 3; these locals hold the upper
        ' bounds of dimensions 1 and 2 used by the loops.
        Dim profCount As Integer = fullDataLLine.GetLength(1) - 1
        Dim cellCount As Integer = fullDataLLine.GetLength(2) - 1

        ' Declared with upper bounds one past the source, so the result has one extra row and
        ' column that are never written and stay 0.
        Dim returnFullData(profCount + 1, cellCount + 1) As Single
        Dim wkValue As Single = 0
        Dim wkCounter As Single = 0

        For cntProf As Integer = 0 To profCount
            For cntCell As Integer = 0 To cellCount
                'フィルターを適用して無効なデータの場合は補間処理をかける
                If (MainFormInfo.UseBeam1 OrElse MainFormInfo.UseBeam2 OrElse MainFormInfo.UseBeam3 OrElse MainFormInfo.UseBeam4) Then
                    wkValue = 0
                    wkCounter = 0
                    If MainFormInfo.UseBeam1 Then
                        wkValue += fullDataLLine(0, cntProf, cntCell)
                        wkCounter += 1
                    End If
                    If MainFormInfo.UseBeam2 Then
                        wkValue += fullDataLLine(1, cntProf, cntCell)
                        wkCounter += 1
                    End If
                    If MainFormInfo.UseBeam3 Then
                        wkValue += fullDataLLine(2, cntProf, cntCell)
                        wkCounter += 1
                    End If
                    If MainFormInfo.UseBeam4 Then
                        wkValue += fullDataLLine(3, cntProf, cntCell)
                        wkCounter += 1
                    End If
                    returnFullData(cntProf, cntCell) = wkValue / wkCounter
                Else
                    ' With no beam selected, the cell gets 9999, which AutoColorScale excludes
                    ' from its range.
                    returnFullData(cntProf, cntCell) = 9999
                End If
            Next
        Next
        Return returnFullData
    End Function

    ''' <summary>パーセントグッドの値を取得する関数</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPersentGoodValue() As Single(,)

        Dim baseData(,,) As Single = GetPersentGood()
        ' Without data, a zero array sized TotalEnsNum + 1 by NumberCell + 1 is returned, and only
        ' its last element is 100.
        If baseData Is Nothing Then
            Dim zeroData(TotalEnsNum, finalData.NumberCell) As Single
            zeroData(TotalEnsNum, finalData.NumberCell) = 100
            Return zeroData
        End If

        Dim lenX As Integer = baseData.GetLength(1) - 1
        Dim lenY As Integer = baseData.GetLength(2) - 1

        ' As in GetEchoValue, the output is one larger in each dimension, and the extra row and
        ' column stay 0.
        Dim outData(lenX + 1, lenY + 1) As Single

        For cntX As Integer = 0 To lenX
            For cntY As Integer = 0 To lenY
                ' Select Case True takes the first flag that is set, in the order UsePG1, UsePG2,
                ' UsePG3, UsePG4, then UsePG1P4, which adds beams 1 and 4. If no flag is set, the
                ' cell stays 0.
                Select Case True
                    Case MainFormInfo.UsePG1
                        outData(cntX, cntY) = baseData(0, cntX, cntY)
                    Case MainFormInfo.UsePG2
                        outData(cntX, cntY) = baseData(1, cntX, cntY)
                    Case MainFormInfo.UsePG3
                        outData(cntX, cntY) = baseData(2, cntX, cntY)
                    Case MainFormInfo.UsePG4
                        outData(cntX, cntY) = baseData(3, cntX, cntY)
                    Case MainFormInfo.UsePG1P4
                        outData(cntX, cntY) = baseData(0, cntX, cntY) + baseData(3, cntX, cntY)
                End Select
            Next
        Next

        Return outData

    End Function

    ''' <summary>相関の値を取得する関数</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCorrelationValue() As Single(,)
        '全データ出力用
        Dim baseData(,,) As Single = GetCorrelation()

        ' Uses the same averaging as GetEchoValue over the correlation array: the mean of the
        ' selected beams, 9999 when none is selected, and an output one larger in each dimension.
        Dim profCount As Integer = baseData.GetLength(1) - 1
        Dim cellCount As Integer = baseData.GetLength(2) - 1

        Dim outData(profCount + 1, cellCount + 1) As Single
        Dim sumValue As Single = 0
        Dim beamUseCount As Single = 0

        For cntProf As Integer = 0 To profCount
            For cntCell As Integer = 0 To cellCount
                'フィルターを適用して無効なデータの場合は補間処理をかける
                If (MainFormInfo.UseBeam1 OrElse MainFormInfo.UseBeam2 OrElse MainFormInfo.UseBeam3 OrElse MainFormInfo.UseBeam4) Then
                    sumValue = 0
                    beamUseCount = 0

                    If MainFormInfo.UseBeam1 Then
                        sumValue += baseData(0, cntProf, cntCell)
                        beamUseCount += 1
                    End If

                    If MainFormInfo.UseBeam2 Then
                        sumValue += baseData(1, cntProf, cntCell)
                        beamUseCount += 1
                    End If

                    If MainFormInfo.UseBeam3 Then
                        sumValue += baseData(2, cntProf, cntCell)
                        beamUseCount += 1
                    End If

                    If MainFormInfo.UseBeam4 Then
                        sumValue += baseData(3, cntProf, cntCell)
                        beamUseCount += 1
                    End If

                    ' beamUseCount is at least 1 here because the enclosing check requires a
                    ' selected beam.
                    outData(cntProf, cntCell) = sumValue / beamUseCount
                Else
                    outData(cntProf, cntCell) = 9999
                End If
            Next
        Next

        Return outData

    End Function

    ''' <summary>ABT深度を取得する関数</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetABTValue() As Single(,)
        Dim outData(,) As Single = Nothing
        Dim abtData(,,) As Double = GetAbtData()

        ' Missing ABT data returns Nothing, which makes AutoColorScale leave the ABT scales
        ' unchanged.
        If abtData Is Nothing Then Return outData

        Dim profCount As Integer = abtData.GetLength(1) - 1
        Dim ensCount As Integer = abtData.GetLength(2) - 1

        ReDim outData(profCount + 1, ensCount + 1)
        ' The second ReDim sets the final bounds, so this output has exactly the source's size,
        ' unlike the echo and correlation outputs.
        ReDim outData(profCount, ensCount)

        '有効な数値を返す。
        Dim ret As Single = 0
        Dim autoCalcRet As Single = 0
        ' Double values are summed into a Single and averaged over the selected beams, and 9999
        ' marks cells with no beam selected.
        For cnt1 As Integer = 0 To profCount
            For cnt2 As Integer = 0 To ensCount
                'ビーム1～4使用のチェックがある時・・・
                If (MainFormInfo.UseBeam1 OrElse MainFormInfo.UseBeam2 OrElse MainFormInfo.UseBeam3 OrElse MainFormInfo.UseBeam4) Then
                    ret = 0
                    autoCalcRet = 0
                    If MainFormInfo.UseBeam1 Then
                        ret += abtData(0, cnt1, cnt2)
                        autoCalcRet += 1
                    End If

                    If MainFormInfo.UseBeam2 Then
                        ret += abtData(1, cnt1, cnt2)
                        autoCalcRet += 1
                    End If

                    If MainFormInfo.UseBeam3 Then
                        ret += abtData(2, cnt1, cnt2)
                        autoCalcRet += 1
                    End If

                    If MainFormInfo.UseBeam4 Then
                        ret += abtData(3, cnt1, cnt2)
                        autoCalcRet += 1
                    End If
                    outData(cnt1, cnt2) = ret / autoCalcRet
                Else
                    'マスク処理をする
                    outData(cnt1, cnt2) = 9999
                End If
            Next
        Next

        Return outData

    End Function
#End Region

#Region "コンター線設定操作処理"
    ''' <summary>コントロール取得(共通)</summary>
    ''' <param name="colorTab"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConterColorButton(ByVal colorTab As TabPage, ByVal ladd As String) As System.Windows.Forms.Button
        'コントロール名の生成
        Dim targetControlName As String = String.Format("Button_Color{0}_{1}", ladd, colorTab.Text)
        ' The name is Button_Color plus the suffix (Min, 1 to 7, Max or Bad) plus the page
        ' caption, matched by prefix through GetControlFromTabPage.
        Dim targetButton As Control = GetControlFromTabPage(colorTab, targetControlName)

        'NULLチェック
        If targetButton IsNot Nothing Then
            Return DirectCast(targetButton, System.Windows.Forms.Button)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>コンター線パターンComboBox取得(共通)</summary>
    ''' <param name="colorTab"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConterLinePatternComboBox(ByVal colorTab As TabPage) As ComboBox
        'コントロール名の生成
        Dim targetControlName As String = String.Format("ComboBox_ConterLinePattern_{0}", colorTab.Text)
        ' The name is built from the page caption, so the pattern box on each color tab must be
        ' named ComboBox_ConterLinePattern_ followed by that caption.
        Dim targetButton As Control = GetControlFromTabPage(colorTab, targetControlName)

        'NULLチェック
        If targetButton IsNot Nothing Then
            Return DirectCast(targetButton, ComboBox)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>コンター線番号用TextBox</summary>
    ''' <param name="lineNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConterLineNumberTextBox(ByVal lineNumber As Integer) As System.Windows.Forms.TextBox
        'コントロール名の生成
        Dim targetControlName As String = String.Format("TextBox_ConterLineScale{0}", lineNumber)
        ' The line-number, color and width controls all sit on the tab page at index 10 and are
        ' named with the row number 1 to 7.
        Dim targetControl As Control = GetControlFromTabPage(cfgConterDraw.TabControl_ColorSettings.TabPages(10), targetControlName)

        'NULLチェック
        If targetControl IsNot Nothing Then
            Return DirectCast(targetControl, TextBox)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>コンター線色設定ボタン</summary>
    ''' <param name="lineNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConterLineColorButton(ByVal lineNumber As Integer) As System.Windows.Forms.Button
        'コントロール名の生成
        Dim targetControlName As String = String.Format("Button_ConterLineColor{0}", lineNumber)
        Dim targetControl As Control = GetControlFromTabPage(cfgConterDraw.TabControl_ColorSettings.TabPages(10), targetControlName)

        'NULLチェック
        If targetControl IsNot Nothing Then
            Return DirectCast(targetControl, Button)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>コンター線幅設定</summary>
    ''' <param name="lineNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConterLineWidthNumericUpDown(ByVal lineNumber As Integer) As System.Windows.Forms.NumericUpDown
        'コントロール名の生成
        Dim targetControlName As String = String.Format("NumericUpDown_ConterLineWidth{0}", lineNumber)
        Dim targetControl As Control = GetControlFromTabPage(cfgConterDraw.TabControl_ColorSettings.TabPages(10), targetControlName)

        'NULLチェック
        If targetControl IsNot Nothing Then
            Return DirectCast(targetControl, NumericUpDown)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>コントロール取得(TabPageから)</summary>
    ''' <param name="baseTab"></param>
    ''' <param name="controlName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetControlFromTabPage(ByVal baseTab As TabPage, ByVal controlName As String) As Control
        ' Returns the first direct child whose name starts with controlName, so
        ' TextBox_ConterLineScale1 would also match a TextBox_ConterLineScale10 if one existed.
        ' Controls nested inside containers are not searched.
        For Each item As System.Windows.Forms.Control In baseTab.Controls
            If item.Name.StartsWith(controlName) Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>コンター線設定の線を本数に応じて変化させる</summary>
    Public Sub ChangeConterlineSettingsVisible()
        'コントロールの取得
        Dim lineCount As Integer = Integer.Parse(cfgConterDraw.ComboBox_ConterLineCount.Text)

        ' lineCount comes from Integer.Parse, which throws on empty or non-numeric text, so the
        ' count box must hold a number.
        Dim lineNumberTextBox As System.Windows.Forms.TextBox = Nothing
        Dim lineColorButton As System.Windows.Forms.Button = Nothing
        Dim lineWidthNumericUpDown As System.Windows.Forms.NumericUpDown = Nothing

        For cnt As Integer = 1 To 7
            'コントロール番号のものであればVisibleをTRUEに、それ以降をFALSE
            lineNumberTextBox = GetConterLineNumberTextBox(cnt)
            lineColorButton = GetConterLineColorButton(cnt)
            lineWidthNumericUpDown = GetConterLineWidthNumericUpDown(cnt)

            'NULLチェック
            If lineNumberTextBox IsNot Nothing AndAlso lineColorButton IsNot Nothing AndAlso lineWidthNumericUpDown IsNot Nothing Then
                ' Rows up to the count are shown and later rows are hidden; for example, a count
                ' of 3 shows rows 1 to 3 and hides rows 4 to 7. Hidden rows keep their values and
                ' are still saved by Insert and Update.
                lineNumberTextBox.Visible = cnt <= lineCount
                lineColorButton.Visible = cnt <= lineCount
                lineWidthNumericUpDown.Visible = cnt <= lineCount
            End If
        Next

    End Sub

    ''' <summary>コンター線の設定を更新する</summary>
    Public Sub SaveConterlineSettings()
        '空欄の場合は注意喚起してBREAK
        If String.IsNullOrEmpty(cfgConterDraw.TextBox_ConterLineSettingsName.Text) Then
            ' An empty name is refused. Otherwise, a name already in the list box (compared after
            ' trimming) updates that entry only if the user answers Yes. A new name is appended to
            ' both the list and the list box, and the pattern boxes are refilled to offer it.
            MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_ERROR_UNINPUT_CONTROL, My.Resources.TEXT_LABEL_CONTERLINE_SETTINGS_NAME))
            Return
        End If

        'すでにある名前だった場合は上書きするかのメッセージを出す。
        If cfgConterDraw.ListBox_ConterLineSettings.Items.Contains(cfgConterDraw.TextBox_ConterLineSettingsName.Text.Trim) Then
            '上書きする場合はすでに作られた名前の項目を書き換える必要がある
            If Windows.Forms.MessageBox.Show(My.Resources.TEXT_MESSAGE_CONFIRM_OVERWRITE, String.Empty, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                '「_conterlineInfoList」の更新
                UpdateConterlineSettings()
            End If
        Else
            '新規追加する場合は名前を追加する必要あり
            '「_conterlineInfoList」の追加
            InsertConterlineSettings()
            'リストボックスに追加
            cfgConterDraw.ListBox_ConterLineSettings.Items.Add(cfgConterDraw.TextBox_ConterLineSettingsName.Text.Trim)
            'コンボボックス用の再設定かける
            GetConterLineInfoComboBox()
        End If

    End Sub

    ''' <summary>コンター線の設定を削除する</summary>
    Public Sub DeleteConterlineSettings()
        'リストボックスのアイテムがなくならない限り動作するように設定
        If cfgConterDraw.ListBox_ConterLineSettings.Items.Count <= 0 Then Exit Sub
        '選択されている項目がない場合はbreake
        If cfgConterDraw.ListBox_ConterLineSettings.SelectedIndex < 0 Then Exit Sub

        ' Nothing happens unless an item is selected and the user confirms.
        If Windows.Forms.MessageBox.Show(String.Format(My.Resources.TEXT_MESSAGE_CONFIRM_DELETECONTERLINESETTINGS, Environment.NewLine, cfgConterDraw.ListBox_ConterLineSettings.Items(cfgConterDraw.ListBox_ConterLineSettings.SelectedIndex)), String.Empty, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            ' The list entry is removed before the list box item, both at the same SelectedIndex,
            ' because removing the selected list box item first would change SelectedIndex. The
            ' pattern boxes are then refilled, so their positions refer to the shortened list.
            _conterlineInfoList.RemoveAt(cfgConterDraw.ListBox_ConterLineSettings.SelectedIndex)
            cfgConterDraw.ListBox_ConterLineSettings.Items.RemoveAt(cfgConterDraw.ListBox_ConterLineSettings.SelectedIndex)
            'コンボボックス用の再設定かける
            GetConterLineInfoComboBox()
        End If

    End Sub

    ''' <summary>コンター線設定の追加</summary>
    Public Sub InsertConterlineSettings()
        ' Builds a new entry from the editor controls and appends it. SaveConterlineSettings adds
        ' the name to the list box right after, so list and list box positions stay paired.
        Dim setInfo As New ConterLineInfoClass()
        setInfo.Name = cfgConterDraw.TextBox_ConterLineSettingsName.Text.Trim
        ' Integer.Parse throws when the count box is empty or not a number, before anything is
        ' added.
        setInfo.LineCount = Integer.Parse(cfgConterDraw.ComboBox_ConterLineCount.Text)

        'ColorInfoの使用を検知するためにNewだけ、色の設定後に行う
        Dim lineNumberTextBox As System.Windows.Forms.TextBox = Nothing
        Dim lineColorButton As System.Windows.Forms.Button = Nothing
        Dim lineWidthNumericUpDown As System.Windows.Forms.NumericUpDown = Nothing
        Dim setColorInfo As ColorInfo = Nothing
        ' All seven rows are read whether or not they are visible, and each row gets its own new
        ' ColorInfo, so rows never share a color object.
        For cnt As Integer = 1 To 7
            '番号を含むコントロール名からコントロールを取得する。
            lineNumberTextBox = GetConterLineNumberTextBox(cnt)
            lineColorButton = GetConterLineColorButton(cnt)
            lineWidthNumericUpDown = GetConterLineWidthNumericUpDown(cnt)

            'NULLチェック
            If lineNumberTextBox IsNot Nothing AndAlso lineColorButton IsNot Nothing AndAlso lineWidthNumericUpDown IsNot Nothing Then
                '選択されているコントロールからデータを取得する。
                Integer.TryParse(lineNumberTextBox.Text.Trim, setInfo.LineNumbers(cnt - 1))
                setColorInfo = New ColorInfo
                setColorInfo.R = lineColorButton.BackColor.R
                setColorInfo.G = lineColorButton.BackColor.G
                setColorInfo.B = lineColorButton.BackColor.B
                setInfo.LineColors(cnt - 1) = setColorInfo
                setInfo.LineWidths(cnt - 1) = CDbl(lineWidthNumericUpDown.Value)
            End If
        Next

        'リストに追加する
        _conterlineInfoList.Add(setInfo)

    End Sub

    ''' <summary>コンター線設定の更新</summary>
    Public Sub UpdateConterlineSettings()
        ' Builds a fresh entry from the controls in the same way as InsertConterlineSettings and
        ' replaces the existing entry instead of editing it.
        Dim setInfo As New ConterLineInfoClass()
        setInfo.Name = cfgConterDraw.TextBox_ConterLineSettingsName.Text.Trim
        setInfo.LineCount = Integer.Parse(cfgConterDraw.ComboBox_ConterLineCount.Text)
        '選択されているコントロールからデータを取得する。
        'ColorInfoの使用を検知するためにNewだけ、色の設定後に行う
        Dim lineNumberTextBox As System.Windows.Forms.TextBox = Nothing
        Dim lineColorButton As System.Windows.Forms.Button = Nothing
        Dim lineWidthNumericUpDown As System.Windows.Forms.NumericUpDown = Nothing
        Dim setColorInfo As ColorInfo = Nothing

        For cnt As Integer = 1 To 7

            '番号を含むコントロール名からコントロールを取得する。
            lineNumberTextBox = GetConterLineNumberTextBox(cnt)
            lineColorButton = GetConterLineColorButton(cnt)
            lineWidthNumericUpDown = GetConterLineWidthNumericUpDown(cnt)

            'NULLチェック
            If lineNumberTextBox IsNot Nothing AndAlso lineColorButton IsNot Nothing AndAlso lineWidthNumericUpDown IsNot Nothing Then
                '選択されているコントロールからデータを取得する。
                Integer.TryParse(lineNumberTextBox.Text.Trim, setInfo.LineNumbers(cnt - 1))
                setColorInfo = New ColorInfo
                setColorInfo.R = lineColorButton.BackColor.R
                setColorInfo.G = lineColorButton.BackColor.G
                setColorInfo.B = lineColorButton.BackColor.B
                setInfo.LineColors(cnt - 1) = setColorInfo
                setInfo.LineWidths(cnt - 1) = CDbl(lineWidthNumericUpDown.Value)
            End If
        Next

        'リストに更新をかける。
        Dim updateIndex As Integer = cfgConterDraw.ListBox_ConterLineSettings.Items.IndexOf(setInfo.Name)
        ' The position is found from the trimmed name in the list box. This works because
        ' SaveConterlineSettings calls this only when that name is already listed and the list box
        ' order matches _conterlineInfoList.
        _conterlineInfoList(updateIndex) = setInfo
    End Sub
#End Region
End Module
