' Computes the left and right bank complement distances of a discharge cross-section, loads the
' cross-section file that supplies the bank coordinates and section distances, and reruns the
' section division and discharge display. DanmenFileRead must run first, because it fills the
' module-level DanmenHeaderData_* values that SaUgan and changeSanganHokan read. SaUgan derives
' three candidate left-bank distances (from the GGA track, from the file and from user entry),
' then uses the checked radio button to pick one. It writes both bank values to the discharge
' form. changeSanganHokan recomputes from the chosen text box, then reruns ReCalculateAction and
' whichever division routine is toggled on.
Option Explicit On

Imports System.Text
Imports VAt.classDrawFloatGraph
Imports VAt.mdlZahyo
Imports VAt.myConstants
Imports VAt.myFnc
Imports adcp_pd0

Partial Module _mdlCalcDischarge

    ''' <summary>
    ''' Measures where the track end falls along the line between the two bank points and turns that
    ''' into left and right complement distances, alongside the file-based and user-entered
    ''' alternatives.
    ''' </summary>
    Public Sub SaUgan()

        Dim clen As Single
        Dim LastLat, LastLng As Double
        ' In text mode nothing here runs, so the complement distances and form fields keep their
        ' previous values.
        If TextMode = True Then Exit Sub

        DisplayTrackDistance()
        ' clen is read from column 3, row 2 of the parameter grid and is treated as the length
        ' covered between the two complement stretches.
        clen = _MainForm.DataGridView_ParametorInfo(3, 2).Value

        Dim lat As Double() = finalData.GgaLat
        Dim log As Double() = finalData.GgaLog

        ' The track end nearest the starting bank is used; if StartBank is neither "Left" nor
        ' "Right", LastLat and LastLng stay 0.
        If StartBank = "Left" Then
            LastLat = lat(1)
            LastLng = log(1)
        ElseIf StartBank = "Right" Then
            LastLat = lat.Last
            LastLng = log.Last
        End If

        Dim sg_disWAKI, ug_disWAKI, sg_dis1306, ug_dis1306, sg_disWAKIwithg, ug_disWAKIwithg As Single
        Dim specialgaugeangle As Double

        ' Each bank point is split into an east-west leg (same latitude, the bank's longitude) and
        ' a north-south leg (the bank's latitude, same longitude), both scaled by 1852, giving
        ' local x/y offsets with the track end as origin.
        sg_disWAKI = _
            GetDistance(LastLat, LastLng, LastLat, DanmenHeaderData_SaganLng, True) * 1852
        sg_dis1306 = _
            GetDistance(LastLat, LastLng, DanmenHeaderData_SaganLat, LastLng, True) * 1852
        ug_disWAKI = _
            GetDistance(LastLat, LastLng, LastLat, DanmenHeaderData_UganLng, True) * 1852
        ug_dis1306 = _
            GetDistance(LastLat, LastLng, DanmenHeaderData_UganLat, LastLng, True) * 1852

        ' An offset is positive when the bank point lies at a greater longitude or latitude than
        ' the track end, so both banks share one signed frame.
        If (LastLng) < DanmenHeaderData_SaganLng Then
            sg_disWAKI = +sg_disWAKI
        Else
            sg_disWAKI = -sg_disWAKI
        End If
        If (LastLat) < DanmenHeaderData_SaganLat Then
            sg_dis1306 = +sg_dis1306
        Else
            sg_dis1306 = -sg_dis1306
        End If
        If (LastLng) < DanmenHeaderData_UganLng Then
            ug_disWAKI = +ug_disWAKI
        Else
            ug_disWAKI = -ug_disWAKI
        End If
        If (LastLat) < DanmenHeaderData_UganLat Then
            ug_dis1306 = +ug_dis1306
        Else
            ug_dis1306 = -ug_dis1306
        End If

        ' With the track end at (0,0), this gives the perpendicular distance from the track end to
        ' the line through the two bank points.
        specialgaugeangle = CalcDistanceFromLineAndPoint(sg_disWAKI, sg_dis1306, _
                                                         ug_disWAKI, ug_dis1306, _
                                                         0, 0)

        ' The left-bank legs are recomputed without signs; only their squares are used below, so
        ' the sign does not matter.
        sg_disWAKIwithg = _
            GetDistance(LastLat, LastLng, LastLat, DanmenHeaderData_SaganLng, True) * 1852
        sg_dis1306 = _
            GetDistance(LastLat, LastLng, DanmenHeaderData_SaganLat, LastLng, True) * 1852

        sg_disWAKIwithg = _
           Math.Sqrt(Math.Pow(sg_disWAKIwithg, 2) + _
           Math.Pow(sg_dis1306, 2))

        ' Pythagoras: the straight distance to the left bank squared, minus the perpendicular
        ' squared, gives the distance along the bank line. Example: straight 13, perpendicular 5,
        ' so along 12.
        sg_disWAKIwithg = Math.Sqrt(Math.Pow(sg_disWAKIwithg, 2) - Math.Pow(specialgaugeangle, 2))
        ' Example: along 12, SAGANKYORI 5, clen 80, UGANKYORI 100 gives left 7 and right 100 - 92
        ' = 8.
        HokanKyoriSaganbyLatLog = sg_disWAKIwithg - DanmenHeaderData_SAGANKYORI
        HokanKyoriUganbyLatLog = _
            DanmenHeaderData_UGANKYORI - (sg_disWAKIwithg + clen)

        ' A negative left value is also added to the right side. Example: along 3 gives left -2
        ' and right 17 + (-2) = 15.
        If HokanKyoriSaganbyLatLog < 0 Then
            HokanKyoriUganbyLatLog = HokanKyoriUganbyLatLog + HokanKyoriSaganbyLatLog
        End If

        HokanKyoriSaganbyFile = DanmenHeaderData_SAGANSTART - DanmenHeaderData_SAGANKYORI
        HokanKyoriUganbyFile = _
            Format(DanmenHeaderData_UGANKYORI - (DanmenHeaderData_SAGANSTART + clen), "0.00")

        ' The user value comes straight from the text box by implicit conversion, so non-numeric
        ' text raises an exception here.
        HokanKyoriSaganbyUser = DrawFloatGraph.Text_LHoaknbyUser.Text
        HokanKyoriUganbyUser = DanmenHeaderData_UGANKYORI - (HokanKyoriSaganbyUser + clen + DanmenHeaderData_SAGANKYORI)

        DrawFloatGraph.Text_LHoaknbyLatLog.Text = _
            Format(HokanKyoriSaganbyLatLog, "0.00")

        DrawFloatGraph.Text_LHoaknbyFile.Text = _
            Format(HokanKyoriSaganbyFile, "0.00")

        ' If no radio button is checked, HokanKyoriSagan and HokanKyoriUgan keep whatever values
        ' they held before.
        If DrawFloatGraph.RadioB_LHoaknbyLatLog.Checked = True Then
            HokanKyoriSagan = HokanKyoriSaganbyLatLog
            HokanKyoriUgan = HokanKyoriUganbyLatLog
        ElseIf DrawFloatGraph.RadioB_LHoaknbyUser.Checked = True Then
            HokanKyoriSagan = HokanKyoriSaganbyUser
            HokanKyoriUgan = HokanKyoriUganbyUser
        ElseIf DrawFloatGraph.RadioB_LHoaknbyFile.Checked = True Then
            HokanKyoriSagan = HokanKyoriSaganbyFile
            HokanKyoriUgan = HokanKyoriUganbyFile
        End If

        cfgDischarge.TextBox_Right_HokanKyori.Text = _
            Trim(Fun_Format(HokanKyoriUgan, 5, 2))
        cfgDischarge.TextBox_Left_HokanKyori.Text = _
                Trim(Fun_Format(HokanKyoriSagan, 5, 2))

        ' Row 15 carries the right bank and row 13 the left bank, both in column 3, as the
        ' formatted text box strings.
        With cfgDischarge.DataGridView_CalcResult
            .Item(3, 15).Value = _
                String.Format("{0}", cfgDischarge.TextBox_Right_HokanKyori.Text)
            .Item(3, 13).Value = _
                String.Format("{0}", cfgDischarge.TextBox_Left_HokanKyori.Text)
        End With

        DischargeFormInfo.LeftShoreComplementDistance = HokanKyoriSagan
        DischargeFormInfo.RightShoreComplementDistance = HokanKyoriUgan

    End Sub

    ''' <summary>
    ''' Recomputes the right distance from the left value shown for the selected source, pushes both
    ''' to the form, then recalculates and redraws.
    ''' </summary>
    Public Sub changeSanganHokan()

        Dim clen As Single
        clen = _MainForm.DataGridView_ParametorInfo(3, 2).Value

        If DrawFloatGraph.RadioB_LHoaknbyLatLog.Checked = True Then
            HokanKyoriSagan = DrawFloatGraph.Text_LHoaknbyLatLog.Text
            ' The right side is the span left after removing the left value and clen. Example:
            ' UGANKYORI 100, SAGANKYORI 5, clen 80, left 7 gives 8.
            HokanKyoriUgan = Fun_Format(DanmenHeaderData_UGANKYORI - DanmenHeaderData_SAGANKYORI - clen - HokanKyoriSagan, 5, 2)
        ElseIf DrawFloatGraph.RadioB_LHoaknbyFile.Checked = True Then
            HokanKyoriSagan = DrawFloatGraph.Text_LHoaknbyFile.Text
            HokanKyoriUgan = Fun_Format(DanmenHeaderData_UGANKYORI - DanmenHeaderData_SAGANKYORI - clen - HokanKyoriSagan, 5, 2)
        ElseIf DrawFloatGraph.RadioB_LHoaknbyUser.Checked = True Then
            HokanKyoriSagan = DrawFloatGraph.Text_LHoaknbyUser.Text
            HokanKyoriUgan = Fun_Format(DanmenHeaderData_UGANKYORI - DanmenHeaderData_SAGANKYORI - clen - HokanKyoriSagan, 5, 2)
        End If

        ' The flag is True only while the values are pushed and the recalculation and redraw below
        ' run.
        fragSet28DAnmen = True
        cfgDischarge.TextBox_Right_HokanKyori.Text = Trim(Fun_Format(HokanKyoriUgan, 5, 2))
        cfgDischarge.TextBox_Left_HokanKyori.Text = Trim(Fun_Format(HokanKyoriSagan, 5, 2))

        With cfgDischarge.DataGridView_CalcResult
            .Item(3, 15).Value = _
                String.Format("{0}", cfgDischarge.TextBox_Right_HokanKyori.Text)
            .Item(3, 13).Value = _
                String.Format("{0}", cfgDischarge.TextBox_Left_HokanKyori.Text)
        End With

        DischargeFormInfo.LeftShoreComplementDistance = HokanKyoriSagan
        DischargeFormInfo.RightShoreComplementDistance = HokanKyoriUgan

        ' The recalculation must finish before the division routine redraws from its results.
        ReCalculateAction(False)
        Dim picbox As PictureBox = Nothing
        picbox = DrawFloatGraph.PictureBox_FLUXFloat
        If DrawFloatGraph.Button_kubun.Checked = True Then
            KubunDanmenBT()
        ElseIf DrawFloatGraph.Button_gaibu.Checked = True Then
            DanmenwariGaibu()
        ElseIf DrawFloatGraph.Button_kubun28ave.Checked = True Then
            KubunDnmen28ave()
        ElseIf DrawFloatGraph.Button_28hou.Checked = True Then
            CreateFluxFloatContour28(picbox.Width, picbox.Height)
        End If
        DrawFloatGraph.Button_kubun.Enabled = True
        DrawFloatGraph.Button_gaibu.Enabled = True
        fragSet28DAnmen = False


    End Sub
    ''' <summary>
    ''' FileReadFrag is only ever set to False, on any exception, so the caller must set it True
    ''' beforehand.
    ''' </summary>
    Public Sub DanmenFileRead(ByVal loadFilePath As String, ByRef FileReadFrag As Boolean)


        Try


            '// read a specified danmenfile and set data
            '// Result: set FileReadFrag False when Reading is Failed.
            Dim myEncoding As Encoding = Encoding.GetEncoding(932)
            ' The file is read as code page 932 (Shift_JIS) and split on the "$Header" and "$Data"
            ' markers; element 0 is the header block and element 1 the data block.
            Dim split28fileText As String() = _
                IO.File.ReadAllText(loadFilePath, myEncoding).Split(New String() {"$Header", "$Data"},
                              StringSplitOptions.RemoveEmptyEntries)

            '////////////////////////////
            '// Temp23 28 Read Meaurement data
            Dim Header_Index28() As String = _
                split28fileText(0).Split(New String() {Environment.NewLine},
                               StringSplitOptions.RemoveEmptyEntries)
            Dim Data_Text28() As String = _
                split28fileText(1).Split(New String() {Environment.NewLine},
                               StringSplitOptions.RemoveEmptyEntries)


            Dim HeaderLine As String = String.Empty

            Dim FilePath As String = IO.Path.GetFileNameWithoutExtension(loadFilePath)

            ' Header values are located by their resource-defined labels; the date and the bank
            ' coordinates are converted implicitly, so malformed values fall through to the Catch.
            DanmenHeaderData_Date = Date.Parse(GetHeaderTextValue(My.Resources.TEXT_DanmenHeaderIndex_Date, Header_Index28, False))
            DanmenHeaderData_Site = GetHeaderTextValue(My.Resources.TEXT_DanmenHeaderIndex_Site, Header_Index28, False)
            Dim SaganLat As Double = GetHeaderTextValue(My.Resources.TEXT_DanmenHeaderIndex_SaganLat, Header_Index28, False)
            Dim SaganLng As Double = GetHeaderTextValue(My.Resources.TEXT_DanmenHeaderIndex_SaganLng, Header_Index28, False)
            Dim UganLat As Double = GetHeaderTextValue(My.Resources.TEXT_DanmenHeaderIndex_UganLat, Header_Index28, False)
            Dim UganLng As Double = GetHeaderTextValue(My.Resources.TEXT_DanmenHeaderIndex_UganLng, Header_Index28, False)
            Dim DIGIT As String = GetHeaderTextValue(My.Resources.TEXT_OUTPUT_LATLOGFORMAT, Header_Index28, False)
            DanmenHeaderData_SAGANSTART = GetHeaderTextValue(My.Resources.TEXT_DanmenHeaderIndex_SAGANSTART, Header_Index28, False)
            DanmenHeaderData_SAGANSHAPE = GetHeaderTextValue(My.Resources.TEXT_DanmenHeaderIndex_SAGANSHAPE, Header_Index28, False)
            DanmenHeaderData_SAGANSTART = GetHeaderTextValue(My.Resources.TEXT_DanmenHeaderIndex_SAGANSTART, Header_Index28, False)
            DanmenHeaderData_UGANSHAPE = GetHeaderTextValue(My.Resources.TEXT_DanmenHeaderIndex_UGANSHAPE, Header_Index28, False)

            ' Counts the data rows from the first line with a numeric first field to the end.
            ' Example: 10 lines (UBound 9) with the first numeric line at index 2 gives 9 - 2 + 1
            ' = 8 rows.
            DanmenHeaderData_DATANUM = UBound(Data_Text28)
            For i As Integer = 0 To DanmenHeaderData_DATANUM
                If IsNumeric(Data_Text28(i).Split(",")(0)) Then
                    DanmenHeaderData_DATANUM = DanmenHeaderData_DATANUM - i + 1
                    Exit For
                End If

            Next

            Dim DEGMMORSS As Integer = 0
            ' The coordinate format label maps degree, degree-minute and degree-minute-second to
            ' 1, 2 and 3; any other label gives 0.
            Select Case DIGIT
                Case "度"
                    DEGMMORSS = 1
                Case "度分"
                    DEGMMORSS = 2
                Case "度分秒"
                    DEGMMORSS = 3
                Case Else
            End Select

            ' With format 0, ConvertLatLog28Danmen assigns nothing, so the bank coordinates keep
            ' their earlier values.
            Call ConvertLatLog28Danmen(DEGMMORSS, SaganLat, SaganLng, DanmenHeaderData_SaganLat, DanmenHeaderData_SaganLng)
            Call ConvertLatLog28Danmen(DEGMMORSS, UganLat, UganLng, DanmenHeaderData_UganLat, DanmenHeaderData_UganLng)

            ReDim Xkyori_28(0 To DanmenHeaderData_DATANUM - 1)
            ReDim Depth_28(0 To DanmenHeaderData_DATANUM - 1)
            ReDim DataProperty(0 To DanmenHeaderData_DATANUM - 1)

            '///////////////////////////////
            Dim words As Object()
            Dim i2 As Integer
            Dim isExtDataExist As Boolean
            words = Nothing
            i2 = 0
            isExtDataExist = False

            ' The first line whose first field is non-empty is treated as a heading, so data
            ' reading starts at i2, one line past it.
            Do Until isExtDataExist = True
                words = Data_Text28(i2).Split(",")


                If words(0) <> String.Empty Then
                    isExtDataExist = True
                End If

                i2 += 1
            Loop

            For i = 0 To DanmenHeaderData_DATANUM - 1
                words = Data_Text28(i + i2).Split(",")

                Single.TryParse(words(0), Xkyori_28(i))
                ' The depth field is multiplied by 100 before it is stored.
                Single.TryParse(words(1) * 100, Depth_28(i))
                DataProperty(i) = words(2)

            Next
            ' The first and last cross-section distances become the left and right section ends
            ' used by SaUgan.
            DanmenHeaderData_SAGANKYORI = Xkyori_28(0)
            DanmenHeaderData_UGANKYORI = Xkyori_28.Last

        Catch ex As Exception
            ' Any failure, including a missing "$Data" block or a short row, lands here, and
            ' globals assigned before the failure keep their new values.
            MsgBox(My.Resources.TEXT_MESSAGE_ERROR_READ_INIFILE2)
            FileReadFrag = False
        End Try

    End Sub

    ''' <summary>
    ''' Types 1 and 3 are converted and type 2 is copied unchanged, so the outputs share type 2's
    ''' representation; any other type leaves lat and log untouched.
    ''' </summary>
    Public Sub ConvertLatLog28Danmen(ByVal type As Integer, ByVal baseLat As String, ByVal baseLog As String, _
                                ByRef lat As Double, ByRef log As Double)
        ' type=> 1:DEG, 2:DEGMM 3:DEGMMSS
        Select Case type
            Case 1
                doTOdofun(baseLat, baseLog, lat, log)
                Exit Sub
            Case 2
                lat = baseLat
                log = baseLog
                Exit Sub
            Case 3
                DofunbyouToDofun(baseLat, baseLog, lat, log)
                Exit Sub
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Same sequence as KubunDanmenBT, but it starts from the averaging recalculation and calls
    ''' GetcalcDischargeMethod before the discharge is displayed.
    ''' </summary>
    Public Sub KubunDnmen28ave()
        RecalcDanmenBT_28ave()
        Dim picbox As PictureBox = Nothing
        picbox = DrawFloatGraph.PictureBox_FLUXFloat
        CreateFluxFloatContour28_BTdanmen(picbox.Width, picbox.Height)
        calcDischargeCell_286_Juraihou()
        GetcalcDischargeMethod()
        DisplayQCalc()
        configDischargeAction.OutputDischargeLog()
    End Sub

    ''' <summary>
    ''' Recalculates the section, redraws the contour at the picture box's size, then computes,
    ''' displays and logs the discharge, in that order.
    ''' </summary>
    Public Sub KubunDanmenBT()

        RecalcDanmenBT()
        Dim picbox As PictureBox = Nothing
        picbox = DrawFloatGraph.PictureBox_FLUXFloat
        CreateFluxFloatContour28_BTdanmen(picbox.Width, picbox.Height)

        calcDischargeCell_286_Juraihou()
        DisplayQCalc()
        configDischargeAction.OutputDischargeLog()

    End Sub


    ''' <summary>
    ''' Follows the KubunDanmenBT sequence but starts from RecalcDanmenGaibu.
    ''' </summary>
    Public Sub DanmenwariGaibu()

        RecalcDanmenGaibu()
        Dim picbox As PictureBox = Nothing
        picbox = DrawFloatGraph.PictureBox_FLUXFloat
        CreateFluxFloatContour28_BTdanmen(picbox.Width, picbox.Height)

        calcDischargeCell_286_Juraihou()
        DisplayQCalc()
        configDischargeAction.OutputDischargeLog()

    End Sub


End Module
