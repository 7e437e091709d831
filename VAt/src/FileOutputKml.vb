' Writes the survey track and per-ensemble velocity or bedload vectors as KML files for a map
' viewer. A public entry point sets the output folder in _outputFilePath and uses the
' tracking-source radio button to pick the bottom-track or GGA routine. Each routine passes
' latitude and longitude arrays to CreateTrackVectorDataXml, which returns placemark text, and
' WriteKmlFile wraps that text in a template and saves it. The bottom-track routine first rebuilds
' positions into the shared btLats and btLogs. The vector builder reads those arrays again when
' bottom track is selected, so the bottom-track routine must run before the builder in that mode.
' One file is written for each checked output kind, with a progress step after each.
Option Explicit On

Imports System.IO
Imports System.Text

Public Class FileOutputKml

    ''' <summary>
    ''' Positions rebuilt from bottom-track distances. OutputKmlDataBT fills both arrays, and
    ''' CreateTrackVectorDataXml reads them as vector start points when bottom track is the source.
    ''' </summary>
    Private Shared btLats As Double()
    Private Shared btLogs As Double()

    ''' <summary>
    ''' Folder that WriteKmlFile writes into. Only the two public entry points set it, so one of
    ''' them must run before any file is written.
    ''' </summary>
    Private Shared _outputFilePath As String = String.Empty

    ''' <summary>
    ''' Writes directly into the configured KML folder. If no tracking-source radio button is
    ''' checked, neither case matches and no file is written.
    ''' </summary>
    Public Shared Sub OutputKmlData()

        '出力用のフォルダパスを取得する。
        _outputFilePath = FileOutput.KmlOutputFolderPath

        Select Case True
            Case _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
                OutputKmlDataBT()
            Case _MainForm.RadioButton_TrackingSource_OuterGGA.Checked, _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                OutputKmlDataGGA()
        End Select

    End Sub

    ''' <summary>
    ''' Same dispatch as OutputKmlData, but it writes into a "kml" subfolder of the configured
    ''' folder and creates that folder first, so the later file writes find the directory.
    ''' </summary>
    Public Shared Sub OutputBatchKmlData()

        '出力用のフォルダパスを取得する。
        '出力用のフォルダ（kml）を作成する。
        _outputFilePath = System.IO.Path.Combine(FileOutput.KmlOutputFolderPath, "kml")
        If System.IO.Directory.Exists(_outputFilePath) = False Then
            System.IO.Directory.CreateDirectory(_outputFilePath)
        End If

        Select Case True
            Case _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
                OutputKmlDataBT()
            Case _MainForm.RadioButton_TrackingSource_OuterGGA.Checked, _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                OutputKmlDataGGA()
        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds every position from the first logged fix plus the cumulative bottom-track
    ''' displacement, so the track follows the bottom-track distances rather than the logged fixes.
    ''' </summary>
    Private Shared Sub OutputKmlDataBT()

        '船の緯度・経度を取得する。
        Dim baseLat As Double() = ClassGetData.GetLat
        Dim baseLog As Double() = ClassGetData.GetLog

        ' Cloning sizes the shared arrays like the source and leaves any entry the loop does not
        ' overwrite at its logged value, without changing the arrays ClassGetData returned.
        btLats = CType(baseLat.Clone, Double())
        btLogs = CType(baseLog.Clone, Double())

        ' Cumulative north and east distances for each ensemble. They are read by ensemble index,
        ' while the results are stored at the index GetNonAveEnsNum gives.
        Dim btDistanceN As Single() = ClassGetData.GetSigmaBTDistanceN()
        Dim btDistanceE As Single() = ClassGetData.GetSigmaBTDistanceE()

        Dim nonAveEnsNum As Integer = 0
        Dim nonNonAveEnsNum As Integer = 0
        For iEns As Integer = 0 To Pblc.TotalEnsNum - 1
            GetNonAveEnsNum(iEns, nonNonAveEnsNum, nonAveEnsNum)

            Dim baseBtDistanceN As Double = btDistanceN(iEns)
            Dim baseBtDistanceE As Double = btDistanceE(iEns)

            ' Fun_Ryuukou is given the east and north components, and the straight-line length is
            ' the distance. For example, 300 m east and 400 m north give a distance of 500 m.
            Dim baseBtRyukou As Double = Fun_Ryuukou(baseBtDistanceE, baseBtDistanceN)
            Dim baseBtPal As Double = CDbl(Math.Sqrt(Math.Pow(baseBtDistanceE, 2) + Math.Pow(baseBtDistanceN, 2)))

            ' Dividing by 1852 converts metres to nautical miles, so 500 m becomes about 0.27.
            ' DRlat1 and DRlong1 then derive the position from the first fix at index 0, not from
            ' the previous ensemble.
            btLats(nonNonAveEnsNum) = DRlat1(baseLat(0), baseBtRyukou, baseBtPal / 1852, True)
            btLogs(nonNonAveEnsNum) = DRlong1(baseLat(0), baseLog(0), baseBtRyukou, baseBtPal / 1852, True)

        Next

        Dim outputString As String = String.Empty

        'Velocityのデータを文字列として作成する。
        If _MainForm.CheckBox_OutputKml_Velocity.Checked Then
            ' Vector type 0 selects velocity data inside the builder and type 1 selects bedload
            ' data; both files reuse the same rebuilt track.
            outputString = CreateTrackVectorDataXml("BT", 0, Pblc.TrackVectorInfo.TrackLineColorBT, Pblc.TrackVectorInfo.TrackLineWidthBT, btLats, btLogs)
            WriteKmlFile("BT_Velocity", outputString)
            FileOutput.AddMainProgress()
        End If

        'Bedloadのデータを文字列として作成する。
        If _MainForm.CheckBox_OutputKml_Bedload.Checked Then
            outputString = CreateTrackVectorDataXml("BT", 1, Pblc.TrackVectorInfo.TrackLineColorBT, Pblc.TrackVectorInfo.TrackLineWidthBT, btLats, btLogs)
            WriteKmlFile("BT_Bedload", outputString)
            FileOutput.AddMainProgress()
        End If

    End Sub

    ''' <summary>
    ''' Uses the positions ClassGetData returns unchanged, so unlike the bottom-track path no shared
    ''' arrays are filled.
    ''' </summary>
    Private Shared Sub OutputKmlDataGGA()

        '船の緯度・経度を取得する。
        Dim baseLat As Double() = ClassGetData.GetLat
        Dim baseLog As Double() = ClassGetData.GetLog

        Dim outputString As String = String.Empty

        'Velocityのデータを文字列として作成する。
        If _MainForm.CheckBox_OutputKml_Velocity.Checked Then
            outputString = CreateTrackVectorDataXml("GGA", 0, Pblc.TrackVectorInfo.TrackLineColorGGA, Pblc.TrackVectorInfo.TrackLineWidthGGA, baseLat, baseLog)
            WriteKmlFile("GGA_Velocity", outputString)
            FileOutput.AddMainProgress()
        End If

        'Bedloadのデータを文字列として作成する。
        If _MainForm.CheckBox_OutputKml_Bedload.Checked Then
            outputString = CreateTrackVectorDataXml("GGA", 1, Pblc.TrackVectorInfo.TrackLineColorGGA, Pblc.TrackVectorInfo.TrackLineWidthGGA, baseLat, baseLog)
            WriteKmlFile("GGA_Bedload", outputString)
            FileOutput.AddMainProgress()
        End If


    End Sub

    ''' <summary>
    ''' Builds the KML body: one placemark for the whole track, one two-point line per ensemble from
    ''' its track position to the tip of its vector, and an optional legend folder. It also refills
    ''' classDrawTrackVector.goegleVecLat and goegleVecLog with the vector tips, replacing whatever
    ''' they held.
    ''' </summary>
    Private Shared Function CreateTrackVectorDataXml(ByVal typeText As String, ByVal vectorType As Integer, typeColor As System.Drawing.Color, trackWidth As Double, lats As Double(), logs As Double()) As String

        Dim outputString As New System.Text.StringBuilder
        Dim lat As Double = 0
        Dim log As Double = 0

        classDrawTrackVector.goegleVecLat = Nothing
        classDrawTrackVector.goegleVecLog = Nothing
        classDrawTrackVector.goegleVecLat = New Double(Pblc.TotalEnsNum - 1) {}
        classDrawTrackVector.goegleVecLog = New Double(Pblc.TotalEnsNum - 1) {}

        ' KML colours are written as alpha, blue, green, red, so the bytes are taken in that
        ' order. Opaque pure red, for example, becomes FF0000FF.
        Dim btCsvColor As String = String.Format("{0:X2}{1:X2}{2:X2}{3:X2}", typeColor.A, typeColor.B, typeColor.G, typeColor.R)

        outputString.AppendLine("<Placemark>")
        outputString.AppendFormat("<name>{0}</name>{1}", typeText, System.Environment.NewLine)
        outputString.AppendLine("<LineString>")
        outputString.AppendLine("    <tessellate>1</tessellate>")
        outputString.AppendLine("    <coordinates>")

        For iEns As Integer = 0 To Pblc.TotalEnsNum - 1
            Dim nonNonAveEnsNum As Integer
            Dim nonAveEnsNum As Integer

            GetNonAveEnsNum(iEns, nonNonAveEnsNum, nonAveEnsNum)

            ' Coordinates go out as longitude, latitude and altitude, the order KML requires,
            ' after dofunTOdo converts them.
            dofunTOdo(lats(nonNonAveEnsNum), logs(nonNonAveEnsNum), lat, log)

            outputString.AppendFormat("        {0},{1},0 ", log, lat)

        Next

        outputString.AppendLine("    </coordinates>")
        outputString.AppendLine("</LineString>")
        outputString.AppendLine("<Style>")
        outputString.AppendLine("   <LineStyle>")
        outputString.AppendFormat("       <color>{0}</color>", btCsvColor, System.Environment.NewLine)
        outputString.AppendFormat("       <width>{0}</width>", trackWidth, System.Environment.NewLine)
        outputString.AppendLine("   </LineStyle>")
        outputString.AppendLine("</Style>")
        outputString.AppendLine("</Placemark>")

        Dim btArray As Single() = Nothing
        Dim btNstcArray As Single() = Nothing
        Dim btEstcArray As Single() = Nothing
        Dim selVectorLineColorInfo As CommonDrawInfoClass = Nothing
        Dim selVectorLineLevel As Integer = 0

        ' Velocity uses the first column of each two-dimensional velocity array; the bedload
        ' arrays already hold one value per ensemble. vectorType must be 0 or 1, otherwise
        ' selVectorLineColorInfo stays Nothing for the scale lookup below.
        Select Case vectorType
            Case 0
                selVectorLineColorInfo = Pblc.TrackVectorInfo.VectorLineColorInfo
                btArray = GetLayerAverageData(ClassGetData.GetVelocity())
                btNstcArray = GetLayerAverageData(ClassGetData.GetVelocityN)
                btEstcArray = GetLayerAverageData(ClassGetData.GetVelocityE)
                selVectorLineLevel = VectorLineLevel
            Case 1
                selVectorLineColorInfo = Pblc.TrackVectorInfo.BedVectorLineColorInfo
                btArray = ClassGetData.GetBLV()
                btNstcArray = ClassGetData.GetBLV_N()
                btEstcArray = ClassGetData.GetBLV_E()
                selVectorLineLevel = BedloadVectorLineLevel
        End Select

        ' A component equal to the top colour scale maps to drawLength units. For example, level 2
        ' gives a drawLength of 50, and a top scale of 2.0 then gives a drawPitch of 25, so an
        ' east component of 1.0 becomes 25.
        Dim drawLength As Single = 25 * selVectorLineLevel
        Dim drawPitch As Single = drawLength / selVectorLineColorInfo.ColorInfos.Last.Scale

        Dim pddrawSBtDistanceEW As Double = 0
        Dim pddrawSBtDistanceNS As Double = 0
        Dim baseDrawBTLat As Double = 0
        Dim baseDrawBTLog As Double = 0

        Dim resultColorString As String = String.Empty

        For iEns As Integer = 0 To Pblc.TotalEnsNum - 1
            Dim nonNonAveEnsNum As Integer
            Dim nonAveEnsNum As Integer

            GetNonAveEnsNum(iEns, nonNonAveEnsNum, nonAveEnsNum)

            dofunTOdo(lats(nonNonAveEnsNum), logs(nonNonAveEnsNum), lat, log)

            ' When either component equals 9999, both offsets are zero and that ensemble's vector
            ' collapses onto its start point.
            If (btEstcArray(iEns) <> 9999) And (btNstcArray(iEns) <> 9999) Then
                pddrawSBtDistanceEW = btEstcArray(iEns) * drawPitch
                ' The north value is negated here and negated again when drawBtY is formed, so
                ' north stays positive. A north component of 0.5 at pitch 25 gives -12.5 here and
                ' +12.5 before the division by _drawPitchY.
                pddrawSBtDistanceNS = -1 * btNstcArray(iEns) * drawPitch
            Else
                pddrawSBtDistanceEW = 0
                pddrawSBtDistanceNS = 0
            End If

            GetNonAveEnsNum(iEns, nonNonAveEnsNum, nonAveEnsNum)
            ' The vector's start point follows the tracking source: the rebuilt bottom-track
            ' arrays, the outer GGA fixes or the internal GGA fixes. If no button is checked, lat1
            ' and lng1 keep their previous values.
            Select Case True
                Case _MainForm.RadioButton_TrackingSource_BottomTrack.Checked
                    lat1 = btLats(nonNonAveEnsNum)
                    lng1 = btLogs(nonNonAveEnsNum)
                Case _MainForm.RadioButton_TrackingSource_OuterGGA.Checked
                    lat1 = Pblc.finalData.GgaLat(nonNonAveEnsNum)
                    lng1 = Pblc.finalData.GgaLog(nonNonAveEnsNum)
                Case _MainForm.RadioButton_TrackingSource_InnerGGA.Checked
                    lat1 = Pblc.finalData.InternalGgaLat(nonNonAveEnsNum)
                    lng1 = Pblc.finalData.InternalGgaLog(nonNonAveEnsNum)
            End Select

            '作成した相対距離の回転後の座標を求める。（回転後のロング、ラットを求める事によって）
            Dim drawBtY As Double = -pddrawSBtDistanceNS / classDrawTrackVector._drawPitchY
            Dim drawBtX As Double = pddrawSBtDistanceEW / classDrawTrackVector._drawPitchX
            Dim drawBaseBtRyukou As Double = Fun_Ryuukou(drawBtX, drawBtY)
            Dim drawBtPal As Double = CDbl(Math.Sqrt(Math.Pow(drawBtX, 2) + Math.Pow(drawBtY, 2)))

            ' The tip is placed from the start point with the same Fun_Ryuukou and distance method
            ' used for the bottom-track rebuild, again with the distance in nautical miles.
            classDrawTrackVector.goegleVecLat(iEns) = DRlat1(lat1, drawBaseBtRyukou, drawBtPal / 1852, True)
            classDrawTrackVector.goegleVecLog(iEns) = DRlong1(lat1, lng1, drawBaseBtRyukou, drawBtPal / 1852, True)

            dofunTOdo(classDrawTrackVector.goegleVecLat(iEns), classDrawTrackVector.goegleVecLog(iEns), baseDrawBTLat, baseDrawBTLog)

            ' The colour comes from the vector magnitude in btArray looked up in the selected
            ' colour table. It is always written fully opaque, in blue-green-red order.
            Dim drawColorInfo As ColorInfo = GetColorInfoNormal(btArray(iEns), selVectorLineColorInfo)
            Dim drawColor As System.Drawing.Color = System.Drawing.Color.FromArgb(255, CType(drawColorInfo.R, Integer), CType(drawColorInfo.G, Integer), CType(drawColorInfo.B, Integer))
            resultColorString = String.Format("FF{0:X2}{1:X2}{2:X2}", drawColor.B, drawColor.G, drawColor.R)
            outputString.AppendLine("<Placemark>")
            ' Placemark names number ensembles from 1, so index 0 appears as ENS1.
            outputString.AppendFormat("<name>{0}-ENS{1}</name>{2}", typeText, iEns + 1, Environment.NewLine)
            outputString.AppendLine("<LineString>")
            outputString.AppendLine("    <tessellate>1</tessellate>")
            outputString.AppendLine("    <coordinates>")

            ' The line starts at the track point converted from lats and logs above and ends at
            ' the converted tip.
            outputString.AppendFormat("        {0},{1},0 ", log, lat)
            outputString.AppendFormat("        {0},{1},0 ", baseDrawBTLog, baseDrawBTLat)
            outputString.AppendLine("    </coordinates>")
            outputString.AppendLine("</LineString>")
            outputString.AppendLine("<Style>")
            outputString.AppendLine("   <LineStyle>")
            outputString.AppendFormat("       <color>{0}</color>", resultColorString, Environment.NewLine)
            outputString.AppendFormat("       <width>{0}</width>", selVectorLineColorInfo.LineWidth, Environment.NewLine)
            outputString.AppendLine("   </LineStyle>")
            outputString.AppendLine("</Style>")
            outputString.AppendLine("</Placemark>")

        Next iEns

        ' The legend is placed relative to the south-east corner of the track's bounding box.
        If _MainForm.CheckBox_OutputKml_Legend.Checked Then
            Dim maxLat As Double = lats.Max
            Dim minLat As Double = lats.Min
            Dim maxLog As Double = logs.Max
            Dim minLog As Double = logs.Min
            ' GetDistance results are multiplied by 1852 to give metres. tmpHosei is the east-west
            ' span along the southern edge and latSpanMetres is the north-south span.
            Dim tmpHosei As Double = CDbl(GetDistance(minLat, minLog, minLat, maxLog, True) * 1852)
            Dim latSpanMetres As Double = CDbl(GetDistance(minLat, minLog, maxLat, minLog, True) * 1852)
            ' Degrees per metre, used to place the legend in metres. For example, 0.01 degrees
            ' over 1112 m gives about 9e-6 degrees per metre. The legend is placed in decimal
            ' degrees: an offset taken from the degree-minute form would not cross a whole degree.
            Dim minLatDo, minLogDo, maxLatDo, maxLogDo As Double
            dofunTOdo(minLat, minLog, minLatDo, minLogDo)
            dofunTOdo(maxLat, maxLog, maxLatDo, maxLogDo)
            Dim hoseiLat As Double = (maxLatDo - minLatDo) / latSpanMetres
            Dim HoseiLog As Double = (maxLogDo - minLogDo) / tmpHosei

            outputString.AppendLine("<Folder>")
            outputString.AppendFormat("<name>{0}</name>{1}", My.Resources.TEXT_OUTPUT_LEGEND, System.Environment.NewLine)

            Const offsetValue As Double = 50

            ' The pin sits 50 m south of the southern edge and drawLength metres west of the
            ' eastern edge. Its label shows the top scale value and its unit.
            lat = minLatDo - (offsetValue * hoseiLat)
            log = maxLogDo - (drawLength * HoseiLog)
            outputString.AppendLine("<Placemark>")
            outputString.AppendFormat("    <name>{0}：{1}{2}</name>", My.Resources.TEXT_OUTPUT_LEGEND, selVectorLineColorInfo.ColorInfos.Last.Scale, selVectorLineColorInfo.UnitText)
            outputString.AppendLine("    <LookAt>")
            outputString.AppendFormat("        <longitude>{0}</longitude>", log)
            outputString.AppendFormat("        <latitude>{0}</latitude>", lat)
            outputString.AppendLine("        <altitude>0</altitude>")
            outputString.AppendLine("        <heading>0.0</heading>")
            outputString.AppendLine("        <tilt>45.0</tilt>")
            outputString.AppendLine("    </LookAt>")
            outputString.AppendLine("    <Point>")
            outputString.AppendLine("        <coordinates>")
            outputString.AppendFormat("            {0},{1},0 ", log, lat)
            outputString.AppendLine("        </coordinates>")
            outputString.AppendLine("    </Point>")
            outputString.AppendLine("    <Style>")
            outputString.AppendLine("       <IconStyle>")
            outputString.AppendLine("            <color>ff00ffff</color>")
            outputString.AppendLine("            <scale>1.1</scale>")
            outputString.AppendLine("            <Icon>")
            outputString.AppendLine("                <href>http://maps.google.com/mapfiles/kml/pushpin/ylw-pushpin.png</href>")
            outputString.AppendLine("            </Icon>")
            outputString.AppendLine("       </IconStyle>")
            outputString.AppendLine("    </Style>")
            outputString.AppendLine("</Placemark>")

            ' The legend line runs 50.2 m south of the track, from drawLength metres west of the
            ' eastern edge to the eastern edge. It uses the colour of the top scale entry.
            Dim aLat As Double = minLatDo - (50.2 * hoseiLat)
            Dim aLog As Double = maxLogDo - (drawLength * HoseiLog)
            Dim bLat As Double = minLatDo - (50.2 * hoseiLat)
            Dim bLog As Double = maxLogDo

            Dim lastVelocityLineColorInfo As ColorInfo = selVectorLineColorInfo.ColorInfos.Last
            Dim lastVelocityLineDrawColorInfo As System.Drawing.Color = System.Drawing.Color.FromArgb(255, CType(lastVelocityLineColorInfo.R, Integer), CType(lastVelocityLineColorInfo.G, Integer), CType(lastVelocityLineColorInfo.B, Integer))
            Dim lastVelocityLineColorString As String = String.Format("FF{0:X2}{1:X2}{2:X2}", lastVelocityLineDrawColorInfo.B, lastVelocityLineDrawColorInfo.G, lastVelocityLineDrawColorInfo.R)

            outputString.AppendLine("<Placemark>")
            outputString.AppendFormat("    <name>{0}</name>{1}", My.Resources.TEXT_OUTPUT_LEGENDLINE, System.Environment.NewLine)
            outputString.AppendLine("    <LineString>")
            outputString.AppendLine("        <tessellate>1</tessellate>")
            outputString.AppendLine("        <coordinates>")
            outputString.AppendFormat("            {0},{1},0 ", aLog, aLat)
            outputString.AppendFormat("            {0},{1},0 ", bLog, bLat)
            outputString.AppendLine("        </coordinates>")
            outputString.AppendLine("    </LineString>")
            outputString.AppendLine("    <Style>")
            outputString.AppendLine("       <LineStyle>")
            outputString.AppendFormat("           <color>{0}</color>", lastVelocityLineColorString, System.Environment.NewLine)
            outputString.AppendLine("            <width>1.1</width>")
            outputString.AppendLine("       </LineStyle>")
            outputString.AppendLine("    </Style>")
            outputString.AppendLine("</Placemark>")
            outputString.AppendLine("</Folder>")

        End If

        Return outputString.ToString

    End Function

    ''' <summary>
    ''' Saves one file whose name is built from the output base name and typeText in
    ''' _outputFilePath. For example, base "run1" and "BT_Velocity" give run1_BT_Velocity.kml.
    ''' </summary>
    Private Shared Sub WriteKmlFile(ByVal typeText As String, ByVal valueText As String)
        '出力用のファイル名を作成する。
        Dim outputFilePath As String = System.IO.Path.Combine(_outputFilePath, FileOutput.OutputFileNameBase)
        Dim outputFileExtension As String = "kml"

        'KML用のテンプレートファイルを読み込む。
        Dim templateFilePath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "template.kml")
        ' template.kml is read as UTF-8 from the executable's folder for every file, and the
        ' StreamReader throws if it is missing.
        Dim templateValue As String = String.Empty

        Using sr As New StreamReader(templateFilePath, System.Text.Encoding.UTF8)
            templateValue = sr.ReadToEnd
        End Using

        Dim outputFileTitle As String = String.Format("{0}_{1}", FileOutput.OutputFileNameBase, typeText)
        ' The template is a composite format string: {0} receives the title and {1} receives the
        ' KML body. Any literal braces in it must be doubled, or String.Format throws a
        ' FormatException.
        templateValue = String.Format(templateValue, outputFileTitle, valueText)

        Dim outputString As StringBuilder = New StringBuilder()
        outputString.Append(templateValue)

        Dim outputFile As String = String.Format("{0}_{1}.{2}", outputFilePath, typeText, outputFileExtension)

        FileOutput.WriteDataFile(outputString, outputFile)

    End Sub

    ''' <summary>
    ''' Returns one value per ensemble by taking only column 0 of each row and ignoring the other
    ''' columns. An empty first dimension yields an empty array.
    ''' </summary>
    Private Shared Function GetLayerAverageData(ByVal baseArray As Single(,)) As Single()

        Dim resultArray As Single() = New Single(baseArray.GetLength(0) - 1) {}

        For iEns As Integer = 0 To baseArray.GetLength(0) - 1
            resultArray(iEns) = baseArray(iEns, 0)
        Next

        Return resultArray

    End Function

End Class
