' Turns the current view window of the track canvas into zoom figures and keeps the file list in
' step. SetZoomLatLng and DisplayLatLngFromLocationInfo choose lat/lng or bottom-track X/Y bounds
' from the checked draw mode and write them to MainForm. They then parse the lat/lng text boxes
' back into the shared mdlData window fields. The GetNowZoomRate family turns a window width and
' the PictureBox width into an integer level through one shared threshold table.
' GetZoomRateDistance divides the full-scale level's distance by the current level's distance to
' give a zoom rate.
Imports VAt.Pblc
Imports VAt.mdlSub
Imports VAt.mdlGMap
Imports System.Math


Partial Public Module MainFormAction

  '****************************************
  ' 経緯度がリセットゾーンのエリア内か?
  ' 
  ' IN lat 緯度
  ' IN lng 経度
  '****************************************
  Public Function ValidateJapanLocation(ByVal lat As Double, ByVal lng As Double) As Boolean

    ' Both ranges are inclusive, so a latitude of exactly 20.0 or 50.0 and a longitude of exactly
    ' 120.0 or 154.0 pass. For example 35.6, 139.7 returns True, while 35.6, 155.0 fails the
    ' longitude test.
    If lat < 20.0 OrElse 50.0 < lat Then
      Return False
    End If

    If lng < 120.0 OrElse 154.0 < lng Then
      Return False
    End If

    Return True
  End Function

  '****************************************
  ' Zoom中心緯度経度の保存と拡大率の設定 
  '
  ' OUT = 拡大率,Zoom中心経度・緯度
  '****************************************
  Public Function SetZoomLatLng() As Boolean

    ' All bound and distance locals start at zero. If none of the draw-mode radio buttons is
    ' checked, disx and disy stay 0 and the function returns False, after it has still written the
    ' scale text boxes.
    Dim nrLat_SW As Double = 0.000000
    Dim nrLng_SW As Double = 0.000000

    Dim nrLat_NE As Double = 0.000000
    Dim nrLng_NE As Double = 0.000000

    Dim nrY_SW As Double = 0.000000
    Dim nrX_SW As Double = 0.000000
    Dim nrY_NE As Double = 0.000000
    Dim nrX_NE As Double = 0.000000

    Dim disx As Double = 0.000000
    Dim disy As Double = 0.000000

    Dim isDeg As Boolean

    ' Bottom-track mode first sizes the window from corrected X/Y bounds. When HasBottomTrackData
    ' is True, the lat/lng bounds below overwrite disx and disy, so the scale then follows the
    ' lat/lng window. Otherwise every lat/lng canvas slot is given 9999.
    If MainForm.RadioButtonDrawBT.Checked = True Then
      'ボトムトラックItemを選択している場合
      'ボトムトラック用に補正をかけたZoom表示用の座標値をセットする
      RecalcZoomBT_XY(nrY_SW, nrX_SW, nrY_NE, nrX_NE)
      ' disy uses two points that differ only in Y, keeping the SW X, and disx uses two that
      ' differ only in X, so each value is the span along one axis.
      disy = GetBTDistance(nrY_SW, nrX_SW, nrY_NE, nrX_SW)
      disx = GetBTDistance(nrY_SW, nrX_SW, nrY_SW, nrX_NE)

      ' The X/Y bounds go to the canvas before the HasBottomTrackData test, so they are written
      ' whether or not lat/lng data follows.
      Call WriteBT_XYCoordinatetoCanvas(nrY_SW, nrX_SW, nrY_NE, nrX_NE) '中心座標変更追加
      If HasBottomTrackData = True Then
        RecalcZoomLatLng(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_NE)
        'TrackVectorDrawでDESCのLat/Lng順でセットされてる
        isDeg = True
        ' The GetDistance result is multiplied by 1852, the metres in a nautical mile. The
        ' vertical span holds the SW longitude fixed and the horizontal span holds the SW latitude
        ' fixed.
        disy = GetDistance(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_SW, isDeg) * 1852
        isDeg = True
        disx = GetDistance(nrLat_SW, nrLng_SW, nrLat_SW, nrLng_NE, isDeg) * 1852

        Call WriteGGA_LatLngCoordinatetoCanvas(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_NE)
      Else
        Call WriteGGA_LatLngCoordinatetoCanvas(9999, 9999, 9999, 9999)
      End If
    End If

    ' Or, not OrElse, reads both radio states. In GGA or combo mode the lat/lng window drives disx
    ' and disy, and the X/Y window is derived afterwards so that both canvas coordinate sets are
    ' written.
    If MainForm.RadioButtonDrawGGA.Checked = True Or MainForm.RadioButtonDrawCombo.Checked = True Then
      RecalcZoomLatLng(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_NE)
      isDeg = True
      disy = GetDistance(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_SW, isDeg) * 1852
      isDeg = True
      disx = GetDistance(nrLat_SW, nrLng_SW, nrLat_SW, nrLng_NE, isDeg) * 1852
      Call WriteGGA_LatLngCoordinatetoCanvas(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_NE)

      ' This runs after the lat/lng distances are set; disx and disy are not recomputed from the
      ' X/Y values it returns.
      RecalcZoom_GGAdisXY(nrY_SW, nrX_SW, nrY_NE, nrX_NE)

      Call WriteBT_XYCoordinatetoCanvas(nrY_SW, nrX_SW, nrY_NE, nrX_NE) 'ここで漢字削除
    End If

    ' VTG mode repeats the GGA steps exactly, so keep the two blocks in step when changing either.
    If MainForm.RadioButtonDrawVTG.Checked = True Then
      RecalcZoomLatLng(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_NE)
      isDeg = True
      disy = GetDistance(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_SW, isDeg) * 1852
      isDeg = True
      disx = GetDistance(nrLat_SW, nrLng_SW, nrLat_SW, nrLng_NE, isDeg) * 1852
      Call WriteGGA_LatLngCoordinatetoCanvas(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_NE)

      RecalcZoom_GGAdisXY(nrY_SW, nrX_SW, nrY_NE, nrX_NE)
      Call WriteBT_XYCoordinatetoCanvas(nrY_SW, nrX_SW, nrY_NE, nrX_NE) 'ここで漢字削除
    End If

    Dim scaleX As Single = MainForm.PictureBox_TrackVector.ClientSize.Width
    Dim scaleY As Single = MainForm.PictureBox_TrackVector.ClientSize.Height
    ' The scale text and the current level are written before the zero-span check, so the display
    ' updates even when the function then returns False.
    Dim scale As Single = CalculateDrawScale(disx, disy)

    MainForm.TextBox_canvasScale.Text = String.Format("{0:R}", scale)
    MainForm.TextBox_NowZoomlevel_now.Text = nowZoomLevel
    ' A zero span on either axis means there is no usable window, and the mdlData window is then
    ' left as it was.
    If disy = 0 OrElse disx = 0 Then
      Return False
    End If

    'Zoom用サブ中心緯度経度 へのセットは recalcZoomLatLng nrLat_xx 変数にセットする
    Double.TryParse(MainForm.TextBoxLatSW.Text, mdlData.lat1)
    ' The window is read back from the lat/lng text boxes, not from the locals. Double.TryParse
    ' leaves 0 in the target when the text is not a number, so a blank box gives a bound of 0.
    Double.TryParse(MainForm.TextBoxLatNE.Text, mdlData.lat2)
    Double.TryParse(MainForm.TextBoxLngSW.Text, mdlData.lng1)
    Double.TryParse(MainForm.TextBoxLngNE.Text, mdlData.lng2)
    'ターゲット無しの場合は TextBoxLatSW/TextBoxLngSW/TextBoxLatNE/TextBoxLngNEが9999のままソース変わらず

    mdlData.nrLat_SW = mdlData.lat1
    ' These four mdlData fields are the window that GetNowZoomRate and GetNowZoomRate2 measure, so
    ' this call has to run before them for the level to match the new view.
    mdlData.nrLat_NE = mdlData.lat2
    mdlData.nrLng_SW = mdlData.lng1
    mdlData.nrLng_NE = mdlData.lng2

    Return True

  End Function

  '********************************************
  ' GetZoomRateDistance()で
  ' 都度GGA位置情報を読み直し MainForm.Textbox 
  ' pdf印刷用に 等倍Zoom率を求める
  '********************************************
  Public Function DisplayLatLngFromLocationInfo() As Boolean
    ' Recomputes the full-view window, writes it to the text boxes and stores it in mdlData.
    ' GetZoomRateDistance does not call it: the window recalculations here call that in turn.
    Dim nrLat_SW As Double = 0.000000
    Dim nrLng_SW As Double = 0.000000
    Dim nrLat_NE As Double = 0.000000
    Dim nrLng_NE As Double = 0.000000

    Dim nrY_SW As Double = 0.000000
    Dim nrX_SW As Double = 0.000000
    Dim nrY_NE As Double = 0.000000
    Dim nrX_NE As Double = 0.000000

    Dim disx As Double = 0.000000
    Dim disy As Double = 0.000000

    ' Any mode other than bottom track takes the lat/lng window. Here disx and disy are not scaled
    ' by 1852 because they serve only the zero check below.
    If MainForm.RadioButtonDrawBT.Checked = False Then
      RecalcZoomLatLng(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_NE)
      disy = GetDistance(nrLat_SW, nrLng_SW, nrLat_NE, nrLng_SW, True)
      disx = GetDistance(nrLat_SW, nrLng_SW, nrLat_SW, nrLng_NE, True)
      ' The {0:R} round-trip format writes full precision, so the TryParse below reads back the
      ' same Double.
      MainForm.TextBoxLatSW.Text = String.Format("{0:R}", nrLat_SW)
      MainForm.TextBoxLngSW.Text = String.Format("{0:R}", nrLng_SW)
      'recalcZoomLatLng内で処理
      MainForm.TextBoxLatNE.Text = String.Format("{0:R}", nrLat_NE)  ''北緯0.000000               
      MainForm.TextBoxLngNE.Text = String.Format("{0:R}", nrLng_NE)  ''東経0.000000
    Else
      ' Bottom-track mode writes only the X/Y boxes. The lat/lng boxes keep their earlier text,
      ' and that text is what the parse below copies into mdlData.
      recalcZoom_XY(nrY_SW, nrX_SW, nrY_NE, nrX_NE)
      disy = GetBTDistance(nrY_SW, nrX_SW, nrY_NE, nrX_SW)
      disx = GetBTDistance(nrY_SW, nrX_SW, nrY_SW, nrX_NE)

      MainForm.TextBox_Y_SW.Text = String.Format("{0:R}", nrY_SW)
      MainForm.TextBox_X_SW.Text = String.Format("{0:R}", nrX_SW)
      MainForm.TextBox_Y_NE.Text = String.Format("{0:R}", nrY_NE)
      MainForm.TextBox_X_NE.Text = String.Format("{0:R}", nrX_NE)

      ' FullScaleDistanceX/Y are set only on the bottom-track path.
      FullScaleDistanceX = GetBTDistance(nrY_SW, nrX_SW, nrY_SW, nrX_NE)
      ' FullScaleDistanceX equals disx here and is the width GetBaseZoomRate reads. A call on the
      ' lat/lng path leaves both full-scale values untouched.
      FullScaleDistanceY = GetBTDistance(nrY_SW, nrX_SW, nrY_NE, nrX_SW)

    End If

    ' Returning here skips the parse, so mdlData keeps its previous window even though, on the
    ' bottom-track path, the full-scale distances were already updated.
    If disy = 0 OrElse disx = 0 Then
      Return False
    End If

    '全体サブ中心緯度経度へのセットは recalcZoomLat lat1などにセット
    Double.TryParse(MainForm.TextBoxLatSW.Text, mdlData.lat1)
    Double.TryParse(MainForm.TextBoxLatNE.Text, mdlData.lat2)
    Double.TryParse(MainForm.TextBoxLngSW.Text, mdlData.lng1)
    Double.TryParse(MainForm.TextBoxLngNE.Text, mdlData.lng2)
    'ターゲット無しの場合は TextBoxLatSW/TextBoxLngSW/TextBoxLatNE/TextBoxLngNEが9999のままソース変わらず

    mdlData.nrLat_SW = mdlData.lat1
    mdlData.nrLat_NE = mdlData.lat2
    mdlData.nrLng_SW = mdlData.lng1
    mdlData.nrLng_NE = mdlData.lng2
    Return True

  End Function

  ''' <summary>
  ''' index must be a valid row number. The Rows indexer throws for a negative or too-large value,
  ''' and by then every row has already been reset.
  ''' </summary>
  Public Sub SelectFileListItem(index As Integer)
    Dim row As Integer = 0

    '一度allインジケークリア
    For row = 0 To MainForm.DataGridView_FileList.RowCount - 1
      ' Every row is reset to the default text colour before the given row is marked red, so this
      ' call leaves only that row red.
      MainForm.DataGridView_FileList.Rows(row).DefaultCellStyle.ForeColor = SystemColors.WindowText
    Next
    'indexで選択
    MainForm.DataGridView_FileList.Rows(index).DefaultCellStyle.ForeColor = Color.Red
  End Sub

  Public Sub SetOpenFileMode(row As Integer)
    Dim val As String = String.Empty


    ' Column 3 of the row gets "Auto" when IsAutoMode is True and "Manu" otherwise; row must be in
    ' range.
    If IsAutoMode = True Then
      val = "Auto"  'auto
    Else
      val = "Manu" 'manu
    End If


    MainForm.DataGridView_FileList.Item(3, row).Value = val

  End Sub


  ''' <summary>
  ''' Finds the first row whose column 1 text equals targetName and stops there; with no match
  ''' nothing changes. A row whose column 1 value is Nothing throws at ToString.
  ''' </summary>
  Public Sub SelectFileListItemAndSetFileMode(ByVal targetName As String, Optional ByVal isReFocus As Boolean = False)
    Dim compStr As String = String.Empty

    For row As Integer = 0 To MainForm.DataGridView_FileList.RowCount - 1
      compStr = MainForm.DataGridView_FileList.Item(1, row).Value.ToString
      If compStr = targetName Then
        Call SelectFileListItem(row)
        ' The selected-file box and the mode column are updated only when IsOpenBinaryFile is
        ' True, while the red highlight is applied either way.
        If IsOpenBinaryFile = True Then
          MainForm.TextBox_SelectFileName.Text = compStr
          Call SetOpenFileMode(row)
        End If
        ' Not isReFocus = False is True only when isReFocus is True, so by default the grid
        ' selection is left alone.
        If Not isReFocus = False Then
          MainForm.DataGridView_FileList.Item(1, row).Selected = True
        End If
        Exit For
      End If
    Next

  End Sub
  ''在18/8/15 zoom画面右下に表示する 画面サイズ8:6設計なので初期値は4となる
  ''PictureBox描画サイズをもとにGETZoomレートの数値を返す
  ''Length of PictureBox.....25cm 0.56 =14cm 4:6
  ''PictureBox描画サイズ*0.1*0.14m=30率
  ''distance/30
  Public Function GetNowZoomRate() As Integer
    Dim distance As Single = 0.0
    Dim s_distance As Single = 0.0
    Dim ret As Integer = 0
    Dim zoomX = MainForm.PictureBox_TrackVector.ClientSize
    Dim scaleX As Single = zoomX.Width
    Dim ws_km As Single = 0
    distance = 0
    ' The lat/lng distance is used unless bottom track is drawn without the background map; with
    ' Or both sides are evaluated. In the other branch the same mdlData window fields are passed
    ' to GetBTDistance.
    If (MainForm.RadioButtonDrawBT.Checked = False) Or (TrackVectorBackImage IsNot Nothing And MainForm.CheckBox_TrackVectorMap.Checked = True) Then
      distance = (GetDistance(mdlData.nrLat_SW, mdlData.nrLng_SW, mdlData.nrLat_SW, mdlData.nrLng_NE, True) * 1852)
    Else
      distance = GetBTDistance(mdlData.nrLat_SW, mdlData.nrLng_SW, mdlData.nrLat_SW, mdlData.nrLng_NE)
    End If

    'CheckBox_TrackVectorMap
    s_distance = CSng(scaleX / 25) '1mは

    ' ratio = distance * 100 / (PictureBox width / 25). For a width of 800, s_distance is 32, and
    ' a 1000 m window gives 100000 / 32 = 3125, which falls in the <= 3500 case and returns 39. A
    ' zero width makes CInt throw OverflowException.
    Dim viewWidthRatio As Integer = CInt((distance * 100) / (s_distance))    'これで16の時1%となり0.01%64:1cm当たりの幅が16m設計になる
    ret = 0
    ' Cases are tested top to bottom and the first match wins, so the thresholds must stay in
    ' ascending order. A smaller viewWidthRatio, meaning a narrower view, gives a higher level, up to 69.
    Select Case viewWidthRatio
      ' Each threshold is an upper bound, so a ratio of 0 or below, such as one from a zero
      ' distance, lands in this first case.
      Case Is <= 1
        ret = 69
      Case Is <= 2
        ret = 68
      Case Is <= 3
        ret = 67
      Case Is <= 5
        ret = 66
      Case Is <= 10
        ret = 65
      Case Is <= 12
        ret = 64
      Case Is <= 15
        ret = 63
      Case Is <= 20
        ret = 62
      Case Is <= 25
        ret = 61
      Case Is <= 30
        ret = 60
      Case Is <= 40
        ret = 59
      Case Is <= 50
        ret = 58
      Case Is <= 65
        ret = 57
      Case Is <= 80
        ret = 56
      Case Is <= 100
        ret = 55
      Case Is <= 120
        ret = 54
      Case Is <= 150
        ret = 53
      Case Is <= 200
        ret = 52
      Case Is <= 250
        ret = 51
      Case Is <= 300
        ret = 50
      Case Is <= 400
        ret = 49
      Case Is <= 500
        ret = 48
      Case Is <= 650
        ret = 47
      Case Is <= 800
        ret = 46
      Case Is <= 1000
        ret = 45
      Case Is <= 1200
        ret = 44
      Case Is <= 1500
        ret = 43
      Case Is <= 2000
        ret = 42
      Case Is <= 2500
        ret = 41
      Case Is <= 3000
        ret = 40
      Case Is <= 3500
        ret = 39
      Case Is <= 4000
        ret = 38
      Case Is <= 5000
        ret = 37
      Case Is <= 6500
        ret = 36
      Case Is <= 8000
        ret = 35
      Case Is <= 10000
        ret = 34
      Case Is <= 12500
        ret = 33
      Case Is <= 15000
        ret = 32
      Case Is <= 17500
        ret = 31
      Case Is <= 20000
        ret = 30
      Case Is <= 25000
        ret = 29
      Case Is <= 30000
        ret = 28
      Case Is <= 35000
        ret = 27
      Case Is <= 40000
        ret = 26
      Case Is <= 50000
        ret = 25
      Case Is <= 75000
        ret = 24
      Case Is <= 100000
        ret = 23
      Case Is <= 125000
        ret = 22
      Case Is <= 150000
        ret = 21
      Case Is <= 200000
        ret = 20
      Case Is <= 250000
        ret = 19
      Case Is <= 300000
        ret = 18
      Case Is <= 400000
        ret = 17
      Case Is <= 500000
        ret = 16
      Case Is <= 650000
        ret = 15
      Case Is <= 800000
        ret = 14
      Case Is <= 1000000
        ret = 13
      Case Is <= 1500000
        ret = 12
      Case Is <= 2000000
        ret = 11
      Case Is <= 2500000
        ret = 10
      Case Is <= 3000000
        ret = 9
      Case Is <= 4000000
        ret = 8
      Case Is <= 5000000
        ret = 7
      Case Is <= 7500000
        ret = 6
      Case Is <= 10000000
        ret = 5
      Case Is <= 12500000
        ret = 4
      ' A ratio above 12,500,000 and up to 15,000,000 matches no case, so ret keeps its 0;
      ' anything larger returns 4.
      Case Is > 15000000
        ret = 4
    End Select
    Return ret

  End Function

  ''' <summary>
  ''' Computes the same level as GetNowZoomRate from the same inputs and table; it differs only in
  ''' the debugger break below.
  ''' </summary>
  Public Function GetNowZoomRate2() As Integer
    Dim distance As Single = 0.0
    Dim s_distance As Single = 0.0
    Dim ret As Integer = 0
    Dim zoomX = MainForm.PictureBox_TrackVector.ClientSize
    Dim scaleX As Single = zoomX.Width
    Dim ws_km As Single = 0

    distance = 0
    If (MainForm.RadioButtonDrawBT.Checked = False) Or (TrackVectorBackImage IsNot Nothing And MainForm.CheckBox_TrackVectorMap.Checked = True) Then
      'GGAのLATLNGを使って表示する                                                                                                                   
      distance = (GetDistance(mdlData.nrLat_SW, mdlData.nrLng_SW, mdlData.nrLat_SW, mdlData.nrLng_NE, True) * 1852)
    Else
      'Bottom Track XY座標で表示する
      distance = GetBTDistance(mdlData.nrLat_SW, mdlData.nrLng_SW, mdlData.nrLat_SW, mdlData.nrLng_NE)
    End If

    'CheckBox_TrackVectorMap
    s_distance = CSng(scaleX / 25) '1mは

    Dim viewWidthRatio As Integer = CInt((distance * 100) / (s_distance))    'これで16の時1%となり0.01%64:1cm当たりの幅が16m設計になる
    ret = 0
    Select Case viewWidthRatio
      Case Is <= 1
        ret = 69
      Case Is <= 2
        ret = 68
      Case Is <= 3
        ret = 67
      Case Is <= 5
        ret = 66
      Case Is <= 10
        ret = 65
      Case Is <= 12
        ret = 64
      Case Is <= 15
        ret = 63
      Case Is <= 20
        ret = 62
      Case Is <= 25
        ret = 61
      Case Is <= 30
        ret = 60
      Case Is <= 40
        ret = 59
      Case Is <= 50
        ret = 58
      Case Is <= 65
        ret = 57
      Case Is <= 80
        ret = 56
      Case Is <= 100
        ret = 55
      Case Is <= 120
        ret = 54
      Case Is <= 150
        ret = 53
      Case Is <= 200
        ret = 52
      Case Is <= 250
        ret = 51
      Case Is <= 300
        ret = 50
      Case Is <= 400
        ret = 49
      Case Is <= 500
        ret = 48
      Case Is <= 650
        ret = 47
      Case Is <= 800
        ret = 46
      Case Is <= 1000
        ret = 45
      Case Is <= 1200
        ret = 44
      Case Is <= 1500
        ret = 43
      Case Is <= 2000
        ret = 42
      Case Is <= 2500
        ret = 41
      Case Is <= 3000
        ret = 40
      Case Is <= 3500
        ret = 39
      Case Is <= 4000
        ret = 38
      Case Is <= 5000
        ret = 37
      Case Is <= 6500
        ret = 36
      Case Is <= 8000
        ret = 35
      Case Is <= 10000
        ret = 34
      Case Is <= 12500
        ret = 33
      Case Is <= 15000
        ret = 32
      Case Is <= 17500
        ret = 31
      Case Is <= 20000
        ret = 30
      Case Is <= 25000
        ret = 29
      Case Is <= 30000
        ret = 28
      Case Is <= 35000
        ret = 27
      Case Is <= 40000
        ret = 26
      Case Is <= 50000
        ret = 25
      Case Is <= 75000
        ret = 24
      Case Is <= 100000
        ret = 23
      Case Is <= 125000
        ret = 22
      Case Is <= 150000
        ret = 21
      Case Is <= 200000
        ret = 20
      Case Is <= 250000
        ret = 19
      Case Is <= 300000
        ret = 18
      Case Is <= 400000
        ret = 17
      Case Is <= 500000
        ret = 16
      Case Is <= 650000
        ret = 15
      Case Is <= 800000
        ret = 14
      Case Is <= 1000000
        ret = 13
      Case Is <= 1500000
        ret = 12
      Case Is <= 2000000
        ret = 11
      Case Is <= 2500000
        ret = 10
      Case Is <= 3000000
        ret = 9
      Case Is <= 4000000
        ret = 8
      Case Is <= 5000000
        ret = 7
      Case Is <= 7500000
        ret = 6
      Case Is <= 10000000
        ret = 5
      Case Is <= 12500000
        ret = 4
      Case Is > 15000000
        ret = 4
    End Select
    ' With a debugger attached, a result of the narrowest level, 69, hits Stop and breaks into the
    ' debugger; without one the value is simply returned.
    If ret = 69 AndAlso System.Diagnostics.Debugger.IsAttached Then
      Stop
    End If
    Return ret

  End Function

  'Bottom Trackベースの拡大率求め
  Public Function GetBaseZoomRate() As Integer
    Dim distance As Single = 0.0
    Dim s_distance As Single = 0.0
    Dim ret As Integer = 0
    Dim zoomX = MainForm.PictureBox_TrackVector.ClientSize
    Dim scaleX As Single = zoomX.Width

    ' Uses the full-view width saved when the canvas is set up (Initialize_Canvas),
    ' not the current zoom window.
    distance = CSng(FullScaleDistanceX)

    s_distance = CSng(scaleX / 25) '1mは

    ' Same formula and table as GetNowZoomRate, so a zero FullScaleDistanceX gives a ratio of 0
    ' and level 69.
    Dim viewWidthRatio As Integer = CInt((distance * 100) / (s_distance))    '16の時1

    ret = 0
    Select Case viewWidthRatio
      Case Is <= 1
        ret = 69
      Case Is <= 2
        ret = 68
      Case Is <= 3
        ret = 67
      Case Is <= 5
        ret = 66
      Case Is <= 10
        ret = 65
      Case Is <= 12
        ret = 64
      Case Is <= 15
        ret = 63
      Case Is <= 20
        ret = 62
      Case Is <= 25
        ret = 61
      Case Is <= 30
        ret = 60
      Case Is <= 40
        ret = 59
      Case Is <= 50
        ret = 58
      Case Is <= 65
        ret = 57
      Case Is <= 80
        ret = 56
      Case Is <= 100
        ret = 55
      Case Is <= 120
        ret = 54
      Case Is <= 150
        ret = 53
      Case Is <= 200
        ret = 52
      Case Is <= 250
        ret = 51
      Case Is <= 300
        ret = 50
      Case Is <= 400
        ret = 49
      Case Is <= 500
        ret = 48
      Case Is <= 650
        ret = 47
      Case Is <= 800
        ret = 46
      Case Is <= 1000
        ret = 45
      Case Is <= 1200
        ret = 44
      Case Is <= 1500
        ret = 43
      Case Is <= 2000
        ret = 42
      Case Is <= 2500
        ret = 41
      Case Is <= 3000
        ret = 40
      Case Is <= 3500
        ret = 39
      Case Is <= 4000
        ret = 38
      Case Is <= 5000
        ret = 37
      Case Is <= 6500
        ret = 36
      Case Is <= 8000
        ret = 35
      Case Is <= 10000
        ret = 34
      Case Is <= 12500
        ret = 33
      Case Is <= 15000
        ret = 32
      Case Is <= 17500
        ret = 31
      Case Is <= 20000
        ret = 30
      Case Is <= 25000
        ret = 29
      Case Is <= 30000
        ret = 28
      Case Is <= 35000
        ret = 27
      Case Is <= 40000
        ret = 26
      Case Is <= 50000
        ret = 25
      Case Is <= 75000
        ret = 24
      Case Is <= 100000
        ret = 23
      Case Is <= 125000
        ret = 22
      Case Is <= 150000
        ret = 21
      Case Is <= 200000
        ret = 20
      Case Is <= 250000
        ret = 19
      Case Is <= 300000
        ret = 18
      Case Is <= 400000
        ret = 17
      Case Is <= 500000
        ret = 16
      Case Is <= 650000
        ret = 15
      Case Is <= 800000
        ret = 14
      Case Is <= 1000000
        ret = 13
      Case Is <= 1500000
        ret = 12
      Case Is <= 2000000
        ret = 11
      Case Is <= 2500000
        ret = 10
      Case Is <= 3000000
        ret = 9
      Case Is <= 4000000
        ret = 8
      Case Is <= 5000000
        ret = 7
      Case Is <= 7500000
        ret = 6
      Case Is <= 10000000
        ret = 5
      Case Is <= 12500000
        ret = 4
      Case Is > 15000000
        ret = 4
    End Select
    Return ret

  End Function

  ''2018/11/17 TrackVectorの左上表示欄に距離の幅を単位付きで表示する（Bottom Track画面のみ）
  ''画像サイズから距離にする
  ''PictureBox描画サイズをもとにGETZoomレートの数値を引数として返す
  ''getDestancbe2がある
  Public Function GetBaseZoomRate2(ByVal kyoriX As Single, ByVal pcbW As Single) As Integer
    ' Takes the width and canvas size as arguments instead of reading the form. For example,
    ' kyoriX 50 with pcbW 400 gives 5000 / 16 = 312.5, which CInt rounds half to even to 312, so
    ' the <= 400 case returns 49.
    Dim viewWidthRatio As Integer = CInt((kyoriX * 100) / (pcbW / 25))  '16の時1     1m=1目盛り
    Dim ret As Integer = 0
    Select Case viewWidthRatio
      Case Is <= 1
        ret = 69
      Case Is <= 2
        ret = 68
      Case Is <= 3
        ret = 67
      Case Is <= 5
        ret = 66
      Case Is <= 10
        ret = 65
      Case Is <= 12
        ret = 64
      Case Is <= 15
        ret = 63
      Case Is <= 20
        ret = 62
      Case Is <= 25
        ret = 61
      Case Is <= 30
        ret = 60
      Case Is <= 40
        ret = 59
      Case Is <= 50
        ret = 58
      Case Is <= 65
        ret = 57
      Case Is <= 80
        ret = 56
      Case Is <= 100
        ret = 55
      Case Is <= 120
        ret = 54
      Case Is <= 150
        ret = 53
      Case Is <= 200
        ret = 52
      Case Is <= 250
        ret = 51
      Case Is <= 300
        ret = 50
      Case Is <= 400
        ret = 49
      Case Is <= 500
        ret = 48
      Case Is <= 650
        ret = 47
      Case Is <= 800
        ret = 46
      Case Is <= 1000
        ret = 45
      Case Is <= 1200
        ret = 44
      Case Is <= 1500
        ret = 43
      Case Is <= 2000
        ret = 42
      Case Is <= 2500
        ret = 41
      Case Is <= 3000
        ret = 40
      Case Is <= 3500
        ret = 39
      Case Is <= 4000
        ret = 38
      Case Is <= 5000
        ret = 37
      Case Is <= 6500
        ret = 36
      Case Is <= 8000
        ret = 35
      Case Is <= 10000
        ret = 34
      Case Is <= 12500
        ret = 33
      Case Is <= 15000
        ret = 32
      Case Is <= 17500
        ret = 31
      Case Is <= 20000
        ret = 30
      Case Is <= 25000
        ret = 29
      Case Is <= 30000
        ret = 28
      Case Is <= 35000
        ret = 27
      Case Is <= 40000
        ret = 26
      Case Is <= 50000
        ret = 25
      Case Is <= 75000
        ret = 24
      Case Is <= 100000
        ret = 23
      Case Is <= 125000
        ret = 22
      Case Is <= 150000
        ret = 21
      Case Is <= 200000
        ret = 20
      Case Is <= 250000
        ret = 19
      Case Is <= 300000
        ret = 18
      Case Is <= 400000
        ret = 17
      Case Is <= 500000
        ret = 16
      Case Is <= 650000
        ret = 15
      Case Is <= 800000
        ret = 14
      Case Is <= 1000000
        ret = 13
      Case Is <= 1500000
        ret = 12
      Case Is <= 2000000
        ret = 11
      Case Is <= 2500000
        ret = 10
      Case Is <= 3000000
        ret = 9
      Case Is <= 4000000
        ret = 8
      Case Is <= 5000000
        ret = 7
      Case Is <= 7500000
        ret = 6
      Case Is <= 10000000
        ret = 5
      Case Is <= 12500000
        ret = 4
      Case Is > 15000000
        ret = 4
    End Select

    Return ret

  End Function


  Public Function GetZoomRateDistance() As Single
    ' Under On Error Resume Next, text that CInt cannot convert skips the assignment, so
    ' FullScaleLevel keeps its previous value and execution goes on.
    On Error Resume Next
    FullScaleLevel = CInt(MainForm.TextBox_FullScaleLavel.Text)
    ' A level of 0 on either side returns 1.0, so an unset level yields unit zoom.
    If (FullScaleLevel = 0) OrElse (nowZoomLevel = 0) Then
      Return 1.0
    End If
    Dim ws_zoomRate As Single = 0.0
    Dim fullScaleDistance As Single
    fullScaleDistance = GetZoomDistance(FullScaleLevel)
    Dim nowZoomDistance As Single = GetZoomDistance(nowZoomLevel)
    ' The rate is the full-scale level's distance over the current level's. For example, distances
    ' of 4000 and 1000 give 4.0. Single division by a zero current distance gives Infinity or NaN
    ' rather than an error.
    ws_zoomRate = fullScaleDistance / nowZoomDistance
    '拡大率はlevelを渡して値を求める
    MainForm.TextBox_NowZoomlevel_now.Text = nowZoomLevel
    Return ws_zoomRate
    '取得した拡大率を返す

  End Function

  '印刷用にpdfにBitmapを表示
  Public Function GetZoomRateDistance_Rock() As Single
    ' Same computation as GetZoomRateDistance but without On Error, so text in
    ' TextBox_FullScaleLavel that CInt cannot convert throws InvalidCastException to the caller.
    FullScaleLevel = CInt(MainForm.TextBox_FullScaleLavel.Text)
    If (FullScaleLevel = 0) OrElse (nowZoomLevel = 0) Then
      Return 1.0
    End If
    Dim ws_zoomRate As Single = 0.0
    Dim fullScaleDistance As Single
    FullScaleLevel = CInt(MainForm.TextBox_FullScaleLavel.Text)
    fullScaleDistance = GetZoomDistance(FullScaleLevel)
    Dim nowZoomDistance As Single = GetZoomDistance(nowZoomLevel)
    ws_zoomRate = fullScaleDistance / nowZoomDistance
    MainForm.TextBox_NowZoomlevel_now.Text = nowZoomLevel
    Return ws_zoomRate
  End Function

End Module
