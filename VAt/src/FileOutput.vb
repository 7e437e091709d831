' Writes the analysis results to files, choosing which kinds to produce from the main form's check
' boxes and making one subfolder per kind under a run folder in Pblc.BinFPath.
' ExecSingleFileOutput and ExecBatchFileOutput run the same sequence: mesh, vector, sensor, image,
' then KML. They differ in the run folder name and in which writer routine they call. Each first
' sets the shared OutputPattern, OutputFileNameBase and folder-path fields, then calls the
' writers. AddMainProgress moves the progress bar against the total from GetOutputCount, and only
' while OutputPattern is 1. The remaining shared functions turn form settings into caption text,
' and cut, average or convert beam, velocity, depth and position arrays taken from Pblc.finalData
' and ClassGetData.
Imports System.IO
Imports System.Text
''' <summary>
''' Every member is Shared, so the folder paths, the file name base and the progress counters form
''' one set of values for the whole program. A new single or batch run overwrites them, and until
''' then they keep the last run's values, including paths for kinds the current run did not select.
''' </summary>
Public Class FileOutput


    ''' <summary>
    ''' メッシュデータファイルの出力フォルダパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared MeshOutputFolderPath As String = String.Empty
    ''' <summary>
    ''' ベクタデータファイルの出力フォルダパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared VectorOutputFolderPath As String = String.Empty
    ''' <summary>
    ''' センサデータファイルの出力フォルダパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared SensorOutputFolderPath As String = String.Empty
    ''' <summary>
    ''' 画像データファイルの出力フォルダパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ImageOutputFolderPath As String = String.Empty
    ''' <summary>
    ''' KMLファイルの出力フォルダパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared KmlOutputFolderPath As String = String.Empty
    ''' <summary>
    ''' 個別解析用の出力ファイル名のベース
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared OutputFileNameBase As String = String.Empty
    ''' <summary>
    ''' 個別解析用の出力回数(現在進行中の出力回数)
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared SingleOutputCount As Integer = 0
    ''' <summary>
    ''' 個別解析用の出力回数(総計)
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared SingleOutputTotalCount As Integer = 0
    ''' <summary>
    ''' どの解析パターンから出力しているかを示すフラグ
    ''' </summary>
    ''' <remarks>1:個別解析　2:一括解析</remarks>
    Public Shared OutputPattern As Integer = 0

    ''' <summary>
    ''' 個別解析でのファイル出力（単一ファイル）
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ExecSingleFileOutput()

        '出力パターン
        OutputPattern = 1

        '出力ファイル名のベースを作成
        OutputFileNameBase = GetOutputFileName()

        '出力フォルダパスの作成
        Dim OrderFilePath As String = Path.Combine(Pblc.BinFPath, OutputFileNameBase)

        '初期化
        SingleOutputCount = 0
        ' The total is taken once, before any file is written, from the check boxes as they stand
        ' at that moment, and AddMainProgress divides by it. The running count is reset just
        ' above, so a second single run starts its progress from zero.
        SingleOutputTotalCount = GetOutputCount()

        'メッシュファイル出力
        If (IsMeshFileOutput()) Then

            '出力フォルダの作成
            MeshOutputFolderPath = Path.Combine(OrderFilePath, "Mesh")
            ' Mesh files go under BinFPath, then the file name base, then Mesh. For example, a
            ' loaded file survey01.dat with subtitle A gives the folder ...\survey01_A\Mesh.
            If (Directory.Exists(MeshOutputFolderPath) = False) Then
                ' Directory.CreateDirectory also creates any missing parent folders, so no
                ' separate step makes the run folder OrderFilePath itself.
                Directory.CreateDirectory(MeshOutputFolderPath)
            End If

            '個別ファイル出力（メッシュデータファイル）
            FileOutputMesh.OutputMeshData()
        End If

        'ベクタファイル出力
        If (IsVectorFileOutput()) Then

            '出力フォルダの作成
            VectorOutputFolderPath = Path.Combine(OrderFilePath, "Vector")
            ' Vector data sit beside the other kinds in a Vector subfolder of the same run folder.
            ' If this kind is not selected, VectorOutputFolderPath keeps whatever it held before.
            If (Directory.Exists(VectorOutputFolderPath) = False) Then
                Directory.CreateDirectory(VectorOutputFolderPath)
            End If

            '個別ファイル出力（ベクタデータファイル）
            FileOutputVector.OutputVectorData()
        End If


        'センサファイル出力
        If (IsSensorFileOutput()) Then

            '出力フォルダの作成
            SensorOutputFolderPath = Path.Combine(OrderFilePath, "Sensor")
            ' IsSensorFileOutput decides this branch. It accepts an XYZ sub-item only when the
            ' parent XYZ check box is also on.
            If (Directory.Exists(SensorOutputFolderPath) = False) Then
                Directory.CreateDirectory(SensorOutputFolderPath)
            End If

            '個別ファイル出力（センサデータファイル)
            FileOutputSensor.OutputSensorInfo()
        End If


        '画像ファイル作成
        If (1 < Pblc.TotalEnsNum) Then
            ' Images are tried only when there is more than one ensemble, and then only if
            ' FileOutputPicture.CheckIsCanOutput agrees. Unlike the other kinds, no check box
            ' function of this class decides it.
            If (FileOutputPicture.CheckIsCanOutput()) Then

                '出力フォルダの作成
                ImageOutputFolderPath = Path.Combine(OrderFilePath, "Image")
                ' The list returned by OutputPictureData is stored in Pblc.OutputPicturePathList.
                ' Single output passes False to it and batch output passes True.
                If (Directory.Exists(ImageOutputFolderPath) = False) Then
                    Directory.CreateDirectory(ImageOutputFolderPath)
                End If

                '個別ファイル出力(画像ファイル)
                Pblc.OutputPicturePathList = FileOutputPicture.OutputPictureData(False)
            End If
        End If

        'KMLファイル作成
        If (IsKmlFileOutput()) Then

            '出力フォルダの作成
            KmlOutputFolderPath = Path.Combine(OrderFilePath, "Vector")
            ' KML files are written into the same Vector subfolder as the vector data. When both
            ' kinds are selected, KmlOutputFolderPath and VectorOutputFolderPath name one folder.
            If (Directory.Exists(KmlOutputFolderPath) = False) Then
                Directory.CreateDirectory(KmlOutputFolderPath)
            End If

            '個別ファイル出力(Kmlファイル)
            FileOutputKml.OutputKmlData()
        End If
    End Sub


    ''' <summary>
    ''' 一括解析でのファイル出力
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ExecBatchFileOutput()

        '出力パターン
        OutputPattern = 2

        '出力ファイル名のベースを作成
        OutputFileNameBase = GetOutputFileName()

        '出力フォルダパスの作成
        Dim OrderFilePath As String = GetBatchFolderName()
        ' Batch output is rooted at BinFPath\Batch, or BinFPath\Batch_ followed by the subtitle,
        ' whatever the loaded file is called. OutputFileNameBase is still built from the loaded
        ' file name just above. The progress counters are not reset here, and with OutputPattern
        ' at 2, AddMainProgress leaves the bar alone.
        OrderFilePath = Path.Combine(Pblc.BinFPath, OrderFilePath)


        'メッシュファイル出力
        If (IsMeshFileOutput()) Then

            '出力フォルダの作成
            MeshOutputFolderPath = Path.Combine(OrderFilePath, "Mesh")
            ' The batch branches use the same subfolder names and check functions as the single
            ' branches, but call the Batch variant of each writer.
            If (Directory.Exists(MeshOutputFolderPath) = False) Then
                Directory.CreateDirectory(MeshOutputFolderPath)
            End If

            '個別ファイル出力（メッシュデータファイル）
            FileOutputMesh.OutputBatchMeshData()

        End If

        'ベクタファイル出力
        If (IsVectorFileOutput()) Then

            '出力フォルダの作成
            VectorOutputFolderPath = Path.Combine(OrderFilePath, "Vector")
            ' Same Vector subfolder as in single mode, but under the Batch root folder.
            If (Directory.Exists(VectorOutputFolderPath) = False) Then
                Directory.CreateDirectory(VectorOutputFolderPath)
            End If

            '個別ファイル出力（ベクタデータファイル）
            FileOutputVector.OutputBatchVectorData()
        End If

        'センサファイル出力
        If (IsSensorFileOutput()) Then

            '出力フォルダの作成
            SensorOutputFolderPath = Path.Combine(OrderFilePath, "Sensor")
            ' Sensor selection follows the same rule as in single mode, including the XYZ
            ' parent-and-item requirement.
            If (Directory.Exists(SensorOutputFolderPath) = False) Then
                Directory.CreateDirectory(SensorOutputFolderPath)
            End If

            '個別ファイル出力（センサデータファイル)
            FileOutputSensor.OutputBatchSensorInfo()
        End If


        ' Image output in batch mode has the same ensemble-count and CheckIsCanOutput conditions
        ' as in single mode.
        If (1 < Pblc.TotalEnsNum) Then
            If (FileOutputPicture.CheckIsCanOutput()) Then

                '出力フォルダの作成
                ImageOutputFolderPath = Path.Combine(OrderFilePath, "Image")
                ' The Image folder sits under the Batch root, beside Mesh, Vector and Sensor.
                If (Directory.Exists(ImageOutputFolderPath) = False) Then
                    Directory.CreateDirectory(ImageOutputFolderPath)
                End If

                '個別ファイル出力(画像ファイル)
                Pblc.OutputPicturePathList = FileOutputPicture.OutputPictureData(True)
            End If
        End If

        'KMLファイル作成
        If (IsKmlFileOutput()) Then

            '出力フォルダの作成
            KmlOutputFolderPath = Path.Combine(OrderFilePath, "Vector")
            ' As in single mode, KML shares the Vector subfolder with the vector files.
            If (Directory.Exists(KmlOutputFolderPath) = False) Then
                Directory.CreateDirectory(KmlOutputFolderPath)
            End If

            '個別ファイル出力(Kmlファイル)
            FileOutputKml.OutputBatchKmlData()
        End If
    End Sub


    ''' <summary>
    ''' 最終データを出力するかどうかを返す関数
    ''' - メッシュファイルのいずれかにチェックが入れば出力
    ''' - HADCPビームごとのメッシュファイルのにチェックが入れば出力
    ''' - VBへ変換された座標のメッシュファイルのいずれかにチェックが入れば出力
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function IsMeshFileOutput() As Boolean

        'おろしてくる
        With _MainForm
            '地球座標-----------------------------------------------------
            'TcoE
            If (.CheckBox_MeshOutput_EarthLocation_TcoE.Checked) Then
                ' The function returns at the first checked box, so the order of these tests does
                ' not change the result. A new mesh box must be added both here and in
                ' GetOutputCount, or selection and progress total fall out of step.
                Return True
            End If
            'TcoN
            If (.CheckBox_MeshOutput_EarthLocation_TcoN.Checked) Then
                Return True
            End If

            '機体座標-----------------------------------------------------
            'TcoX
            If (.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked) Then
                Return True
            End If
            'TcoY
            If (.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked) Then
                Return True
            End If

            'Tcov
            If (.CheckBox_MeshOutput_TcoV.Checked) Then
                Return True
            End If
            'Tsw
            If (.CheckBox_MeshOutput_TSW.Checked) Then
                Return True
            End If
            'TcoZ
            If (.CheckBox_MeshOutput_TcoZ.Checked) Then
                Return True
            End If
            'TErr
            If (.CheckBox_MeshOutput_TErr.Checked) Then
                Return True
            End If
            'TABT
            If (.CheckBox_MeshOutput_TABT.Checked) Then
                Return True
            End If
            'Tflux
            If (.CheckBox_MeshOutput_TFLUX.Checked) Then
                Return True
            End If
            'Tdir
            If (.CheckBox_MeshOutput_TDir.Checked) Then
                Return True
            End If

            'Tcor------------------------------------------------------------
            'Beam1
            If (.CheckBox_MeshOutput_Tcor_Beam1.Checked) Then
                ' Each Tcor beam box and the beam-average box counts on its own; any one of them
                ' alone selects mesh output.
                Return True
            End If
            'Beam2
            If (.CheckBox_MeshOutput_Tcor_Beam2.Checked) Then
                Return True
            End If
            'Beam3
            If (.CheckBox_MeshOutput_Tcor_Beam3.Checked) Then
                Return True
            End If
            'Beam4
            If (.CheckBox_MeshOutput_Tcor_Beam4.Checked) Then
                Return True
            End If
            'Beam5
            If (.CheckBox_MeshOutput_Tcor_Beam5.Checked) Then
                Return True
            End If
            'ビーム平均
            If (.CheckBox_MeshOutput_Tcor_BeamAverage.Checked) Then
                Return True
            End If

            'Tcori------------------------------------------------------------
            'Beam1
            If (.CheckBox_MeshOutput_TcoI_Beam1.Checked) Then
                Return True
            End If
            'Beam2
            If (.CheckBox_MeshOutput_TcoI_Beam2.Checked) Then
                Return True
            End If
            'Beam3
            If (.CheckBox_MeshOutput_TcoI_Beam3.Checked) Then
                Return True
            End If
            'Beam4
            If (.CheckBox_MeshOutput_TcoI_Beam4.Checked) Then
                Return True
            End If
            'Beam5
            If (.CheckBox_MeshOutput_TcoI_Beam5.Checked) Then
                Return True
            End If
            'ビーム平均
            If (.CheckBox_MeshOutput_TcoI_BeamAverage.Checked) Then
                Return True
            End If

            'TPG----------------------------------------------
            'PG1
            If (.CheckBox_MeshOutput_TPG_PG1.Checked) Then
                Return True
            End If
            'PG2
            If (.CheckBox_MeshOutput_TPG_PG2.Checked) Then
                Return True
            End If
            'PG3
            If (.CheckBox_MeshOutput_TPG_PG3.Checked) Then
                Return True
            End If
            'PG4
            If (.CheckBox_MeshOutput_TPG_PG4.Checked) Then
                Return True
            End If
            'PG1+4
            If (.CheckBox_MeshOutput_TPG_PG1P4.Checked) Then
                Return True
            End If

            'BeamLocation---------------------------------
            If (.CheckBox_MeshOutput_BeamLocation_Beam1.Checked) Then
                Return True
            End If
            If (.CheckBox_MeshOutput_BeamLocation_Beam2.Checked) Then
                Return True
            End If
            If (.CheckBox_MeshOutput_BeamLocation_Beam3.Checked) Then
                Return True
            End If
            If (.CheckBox_MeshOutput_BeamLocation_Beam4.Checked) Then
                Return True
            End If

            'VSW---------------------------------------------------------------
            If (.CheckBox_MeshOutput_VSW_VSW1.Checked) Then
                Return True
            End If
            If (.CheckBox_MeshOutput_VSW_VSW2.Checked) Then
                Return True
            End If
            If (.CheckBox_MeshOutput_VSW_VSW3.Checked) Then
                Return True
            End If


            '【HADCP】---------------------------------------------------------
            'TCOH
            If (.CheckBox_HadcpOutput_TcoH.Checked) Then
                ' The HADCP TcoH box is tested here, so choosing it alone still creates the Mesh
                ' folder and calls the mesh writer.
                Return True
            End If

        End With

        ' Reached only when none of the mesh or HADCP boxes is checked. Both run routines then
        ' skip the mesh branch, so no empty Mesh folder is made.
        Return False

    End Function

    ''' <summary>
    ''' 最終データを出力するかどうかを返す関数
    ''' - ベクタデータファイルいずれかにチェックが入れば出力
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function IsVectorFileOutput() As Boolean
        ' Any one of the three moving-observation vector boxes is enough; OrElse stops at the
        ' first checked one.
        With _MainForm

            'VectorDataのいずれか
            If (.CheckBox_VectorOutput_MovingObserve_Layers.Checked _
            OrElse .CheckBox_VectorOutput_MovingObserve_VerticalAverage.Checked _
             OrElse .CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Checked) Then
                Return True
            End If

        End With

        ' False means the vector branch is skipped. The KML branch may still create the same
        ' Vector folder.
        Return False
    End Function

    ''' <summary>
    ''' センサーデータファイルを出力するかどうかを返す関数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function IsSensorFileOutput() As Boolean
        With _MainForm

            ' Each of the four plain sensor boxes selects sensor output on its own.
            If (.CheckBox_SensorOutput_BasicData.Checked _
        OrElse .CheckBox_SensorOutput_AttitudeData.Checked _
        OrElse .CheckBox_SensorOutput_LocationData.Checked _
        OrElse .CheckBox_SensorOutput_WaterPressureSensorData.Checked) Then
                Return True
            End If

            '各グループ内で１項目でも選択されていれば出力
            If (.CheckBox_SensorOutput_XYZData.Checked) Then
                ' XYZ output needs both the XYZData box and at least one of its four output items.
                ' The parent box checked with no item ticked leaves the result False.
                If (.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked _
                        OrElse .CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked _
                        OrElse .CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked _
                        OrElse .CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked) Then
                    Return True
                End If
            End If

        End With

        ' With no sensor selection, neither the Sensor folder nor the sensor writer is touched.
        Return False
    End Function

    ''' <summary>
    ''' Kmlを出力するかどうかを返す関数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function IsKmlFileOutput() As Boolean


        With _MainForm
            ' Either the velocity KML box or the bedload KML box selects KML output.
            If (.CheckBox_OutputKml_Velocity.Checked _
            OrElse .CheckBox_OutputKml_Bedload.Checked) Then
                Return True
            End If
        End With

        Return False
    End Function


    ''' <summary>
    ''' 選択されている出力項目の数を返す関数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetOutputCount() As Integer
        ' Counts each checked output item, not each kind. For example, TcoE, TcoN and the vector
        ' Layers box checked give 3. The result becomes SingleOutputTotalCount, the denominator in
        ' AddMainProgress.
        Dim ResultCount As Integer = 0

        'おろしてくる
        With _MainForm
            '【通常】-----------------------------------------------------
            '基本--------------------------------------------------------
            '地球座標-----------------------------------------------------
            'TcoE
            If (.CheckBox_MeshOutput_EarthLocation_TcoE.Checked) Then
                ResultCount += 1
            End If
            'TcoN
            If (.CheckBox_MeshOutput_EarthLocation_TcoN.Checked) Then
                ResultCount += 1
            End If

            '機体座標---------------------------------------------------
            'TcoX
            If (.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked) Then
                ResultCount += 1
            End If
            'TcoY
            If (.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked) Then
                ResultCount += 1
            End If

            'Tcov
            If (.CheckBox_MeshOutput_TcoV.Checked) Then
                ResultCount += 1
            End If
            'Tsw
            If (.CheckBox_MeshOutput_TSW.Checked) Then
                ResultCount += 1
            End If
            'TcoZ
            If (.CheckBox_MeshOutput_TcoZ.Checked) Then
                ResultCount += 1
            End If
            'TErr
            If (.CheckBox_MeshOutput_TErr.Checked) Then
                ResultCount += 1
            End If
            'TABT
            If (.CheckBox_MeshOutput_TABT.Checked) Then
                ResultCount += 1
            End If
            'Tflux
            If (.CheckBox_MeshOutput_TFLUX.Checked) Then
                ResultCount += 1
            End If
            'Tdir
            If (.CheckBox_MeshOutput_TDir.Checked) Then
                ResultCount += 1
            End If

            'Tcor------------------------------------------------------------
            'Beam1
            If (.CheckBox_MeshOutput_Tcor_Beam1.Checked) Then
                ResultCount += 1
            End If
            'Beam2
            If (.CheckBox_MeshOutput_Tcor_Beam2.Checked) Then
                ResultCount += 1
            End If
            'Beam3
            If (.CheckBox_MeshOutput_Tcor_Beam3.Checked) Then
                ResultCount += 1
            End If
            'Beam4
            If (.CheckBox_MeshOutput_Tcor_Beam4.Checked) Then
                ResultCount += 1
            End If
            'Beam5
            If (.CheckBox_MeshOutput_Tcor_Beam5.Checked) Then
                ResultCount += 1
            End If
            'ビーム平均
            If (.CheckBox_MeshOutput_Tcor_BeamAverage.Checked) Then
                ResultCount += 1
            End If

            'Tcori------------------------------------------------------------
            'Beam1
            If (.CheckBox_MeshOutput_TcoI_Beam1.Checked) Then
                ResultCount += 1
            End If
            'Beam2
            If (.CheckBox_MeshOutput_TcoI_Beam2.Checked) Then
                ResultCount += 1
            End If
            'Beam3
            If (.CheckBox_MeshOutput_TcoI_Beam3.Checked) Then
                ResultCount += 1
            End If
            'Beam4
            If (.CheckBox_MeshOutput_TcoI_Beam4.Checked) Then
                ResultCount += 1
            End If
            'Beam5
            If (.CheckBox_MeshOutput_TcoI_Beam5.Checked) Then
                ResultCount += 1
            End If
            'ビーム平均
            If (.CheckBox_MeshOutput_TcoI_BeamAverage.Checked) Then
                ResultCount += 1
            End If


            'TPG----------------------------------------------
            'PG1
            If (.CheckBox_MeshOutput_TPG_PG1.Checked) Then
                ResultCount += 1
            End If
            'PG2
            If (.CheckBox_MeshOutput_TPG_PG2.Checked) Then
                ResultCount += 1
            End If
            'PG3
            If (.CheckBox_MeshOutput_TPG_PG3.Checked) Then
                ResultCount += 1
            End If
            'PG4
            If (.CheckBox_MeshOutput_TPG_PG4.Checked) Then
                ResultCount += 1
            End If
            'PG1+4
            If (.CheckBox_MeshOutput_TPG_PG1P4.Checked) Then
                ResultCount += 1
            End If

            'BeamLocation---------------------------------
            If (.CheckBox_MeshOutput_BeamLocation_Beam1.Checked) Then
                ResultCount += 1
            End If
            If (.CheckBox_MeshOutput_BeamLocation_Beam2.Checked) Then
                ResultCount += 1
            End If
            If (.CheckBox_MeshOutput_BeamLocation_Beam3.Checked) Then
                ResultCount += 1
            End If
            If (.CheckBox_MeshOutput_BeamLocation_Beam4.Checked) Then
                ResultCount += 1
            End If

            'VSW-------------------------------------------------------------
            If (.CheckBox_MeshOutput_VSW_VSW1.Checked) Then
                ResultCount += 1
            End If
            If (.CheckBox_MeshOutput_VSW_VSW2.Checked) Then
                ResultCount += 1
            End If
            If (.CheckBox_MeshOutput_VSW_VSW3.Checked) Then
                ResultCount += 1
            End If

            '【HADCP】---------------------------------------------------------
            'TCOH
            If (.CheckBox_HadcpOutput_TcoH.Checked) Then
                ' TcoH adds one, like each mesh item above.
                ResultCount += 1
            End If

            '【ベクタ】-------------------------------------------
            'VectorDataのいずれか
            If (.CheckBox_VectorOutput_MovingObserve_Layers.Checked) Then
                ' Vector items are counted one by one here, whereas IsVectorFileOutput only asks
                ' whether any of them is set.
                ResultCount += 1
            End If
            If (.CheckBox_VectorOutput_MovingObserve_VerticalAverage.Checked) Then
                ResultCount += 1
            End If
            If (.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Checked) Then
                ResultCount += 1
            End If


            '【センサ】------------------------------------------------------
            '基本データ
            If (.CheckBox_SensorOutput_BasicData.Checked) Then
                ResultCount += 1
            End If
            '姿勢センサ
            If (.CheckBox_SensorOutput_AttitudeData.Checked) Then
                ResultCount += 1
            End If
            '測位データ（緯度経度）
            If (.CheckBox_SensorOutput_LocationData.Checked) Then
                ResultCount += 1
            End If
            ' 水圧センサー
            If (.CheckBox_SensorOutput_WaterPressureSensorData.Checked) Then
                ResultCount += 1
            End If

            'XYZ座標
            If (.CheckBox_SensorOutput_XYZData.Checked) Then

                'XY座標
                If (.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked) Then
                    ' The four XYZ sub-items add to the count only under a checked XYZData box,
                    ' and the XYZData box itself adds nothing. This mirrors IsSensorFileOutput.
                    ResultCount += 1
                End If
                '平面直角座標（数学）
                If (.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math.Checked) Then
                    ResultCount += 1
                End If
                '平面直角座標（測量）
                If (.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked) Then
                    ResultCount += 1
                End If
                '北緯/東経
                If (.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked) Then
                    ResultCount += 1
                End If
            End If

            '【KML】-----------------------------------------------
            '速向がsave
            If (.CheckBox_OutputKml_Velocity.Checked) Then
                ' Each KML box adds one.
                ResultCount += 1
            End If
            '底質KMLsave
            If (.CheckBox_OutputKml_Bedload.Checked) Then
                ResultCount += 1
            End If

        End With

        ' Image output adds nothing to this count. The result is 0 when no box is checked.
        Return ResultCount

    End Function

    ''' <summary>
    ''' 出力回数に応じたprogressbarの値を進める
    ''' </summary>
    ''' <remarks>単一出力のときにのみ有効</remarks>
    Public Shared Sub AddMainProgress()

        ' Only single output (OutputPattern 1) moves the progress bar. After a batch run
        ' OutputPattern stays at 2, and calls here change nothing.
        If (OutputPattern = 1) Then

            '加算
            SingleOutputCount += 1

            ' The / operator gives a Double, so the fraction is not truncated: 3 of 12 items gives
            ' 25. CInt rounds halves to even, so 1 of 8 gives 12.5, which becomes 12. The last
            ' item gives 100 when the count reaches the total.
            Dim ResultValue As Integer = CInt(SingleOutputCount / SingleOutputTotalCount * 100)

            ' ProgressBar.Value accepts only values between the bar's Minimum and Maximum. Update
            ' repaints the bar at once, so it moves while the files are being written.
            _MainForm.ProgressBar_FileLoad.Value = ResultValue '値の加算
            _MainForm.ProgressBar_FileLoad.Update()
        End If

    End Sub


    ''' <summary>
    ''' 指定されたパスにファイルを出力する（出力状態は上書き）
    ''' </summary>
    ''' <param name="outputText">出力するテキスト</param>
    ''' <param name="outputPath">出力パス</param>
    ''' <remarks></remarks>
    Public Shared Sub WriteDataFile(outputText As StringBuilder, outputPath As String)
        ' The False argument truncates any existing file. Encoding.UTF8 writes a byte order mark
        ' at the start, and WriteLine adds a line break after the builder's text, so the file ends
        ' with a newline.
        Using FileWriter As New StreamWriter(outputPath, False, Encoding.UTF8)
            FileWriter.WriteLine(outputText.ToString)
        End Using
    End Sub

    ''' <summary>
    ''' 指定されたパスにファイルを出力する（出力状態は追記）
    ''' </summary>
    ''' <param name="outputText">出力するテキスト</param>
    ''' <param name="outputPath">出力パス</param>
    ''' <remarks></remarks>
    Public Shared Sub WriteAppendDataFile(outputText As StringBuilder, outputPath As String)
        ' True appends, and creates the file if it does not exist. StreamWriter does not repeat
        ' the byte order mark when the file already has content, and each call adds the builder's
        ' text followed by a line break.
        Using FileWriter As New StreamWriter(outputPath, True, Encoding.UTF8)
            FileWriter.WriteLine(outputText.ToString)
        End Using
    End Sub

    ''' <summary>
    ''' 出力用ファイル名を返す関数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetOutputFileName() As String
        Dim ResultText As String = String.Empty

        '入力ファイル名を取得
        Dim InputFileName As String = System.IO.Path.GetFileNameWithoutExtension(Pblc.LoadFilePath)

        ' A subtitle that is empty or only whitespace is ignored. Otherwise it is trimmed and
        ' joined with an underscore, so " A " gives survey01_A.
        If (String.IsNullOrWhiteSpace(_MainForm.TextBox_OutputSubtitle.Text)) Then
            '出力サブタイトル無
            ResultText = InputFileName
        Else
            '出力サブタイトルあり
            ResultText = String.Format("{0}_{1}", InputFileName, _MainForm.TextBox_OutputSubtitle.Text.Trim)
        End If

        Return ResultText
    End Function

    ''' <summary>
    ''' バッチフォルダ名を返す関数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetBatchFolderName() As String
        Dim ResultText As String = String.Empty


        ' Same subtitle rule as GetOutputFileName, so one subtitle box names both the single-run
        ' folder and the batch folder.
        If (String.IsNullOrWhiteSpace(_MainForm.TextBox_OutputSubtitle.Text)) Then
            '出力サブタイトル無
            ResultText = "Batch"
        Else
            '出力サブタイトルあり
            ResultText = String.Format("Batch_{0}", _MainForm.TextBox_OutputSubtitle.Text.Trim)
        End If

        Return ResultText
    End Function


    ''' <summary>
    ''' Returns the caption of the checked velocity-reference radio button exactly as written on the
    ''' form, testing BT, outer GGA, outer VTG and none in that order. If none is checked the result
    ''' stays empty. Declared without As, so the String comes back as an Object.
    ''' </summary>
    Public Shared Function GetVelocityReferenceText()
        Dim Result As String = String.Empty


        If (_MainForm.RadioButton_Settings_Reference_BT.Checked) Then
            Result = _MainForm.RadioButton_Settings_Reference_BT.Text
        ElseIf (_MainForm.RadioButton_Settings_Reference_OuterGGA.Checked) Then
            Result = _MainForm.RadioButton_Settings_Reference_OuterGGA.Text
        ElseIf (_MainForm.RadioButton_Settings_Reference_OuterVTG.Checked) Then
            Result = _MainForm.RadioButton_Settings_Reference_OuterVTG.Text
        ElseIf (_MainForm.RadioButton_Settings_Reference_None.Checked) Then
            Result = _MainForm.RadioButton_Settings_Reference_None.Text
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Same pattern for the coordinate frame: the earth, ship or machine caption, tested in that
    ''' order, or empty if none is checked.
    ''' </summary>
    Public Shared Function GetLocationTypeText()
        Dim Result As String = String.Empty


        If (_MainForm.RadioButton_Settings_Location_Earth.Checked) Then
            Result = _MainForm.RadioButton_Settings_Location_Earth.Text
        ElseIf (_MainForm.RadioButton_Settings_Location_Ship.Checked) Then
            Result = _MainForm.RadioButton_Settings_Location_Ship.Text
        ElseIf (_MainForm.RadioButton_Settings_Location_Machine.Checked) Then
            Result = _MainForm.RadioButton_Settings_Location_Machine.Text
        End If

        Return Result

    End Function

    Public Shared Function GetUseCompassText()
        Dim Result As String = String.Empty


        If (_MainForm.RadioButton_Settings_ADCPCompass.Checked) Then
            Result = _MainForm.RadioButton_Settings_ADCPCompass.Text
        ElseIf (_MainForm.RadioButton_Settings_GNSSCompass.Checked) Then
            Result = _MainForm.RadioButton_Settings_GNSSCompass.Text
        End If

        ' Line breaks and ordinary spaces are removed from the caption, so a caption wrapped over
        ' two lines on the form comes out as one unbroken word.
        Result = Result.Replace(Environment.NewLine, String.Empty).Replace(Space(1), String.Empty)

        Return Result

    End Function

    Public Shared Function GetBottomCalculateText()
        Dim Result As String = String.Empty

        ' The Enabled test comes before any Checked test. While all six water-calculation buttons
        ' are disabled, the unused text is returned even if one of them is still checked.
        If (_MainForm.RB_BT2BeamAve.Enabled = False _
            AndAlso _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Enabled = False _
               AndAlso _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Enabled = False _
              AndAlso _MainForm.RadioButton_Settings_WaterCalculation_DBT.Enabled = False _
              AndAlso _MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Enabled = False _
              AndAlso _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Enabled = False) Then
            Return My.Resources.TEXT_OUTPUT_UNUSED_HIRA
        End If

        ' Otherwise the first checked button in this order supplies the caption, and the result is
        ' empty if none is checked.
        If (_MainForm.RB_BT2BeamAve.Checked) Then
            Result = _MainForm.RB_BT2BeamAve.Text
        ElseIf (_MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Checked) Then
            Result = _MainForm.RadioButton_Settings_WaterCalculation_BT4BeamAverage.Text
        ElseIf (_MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Checked) Then
            Result = _MainForm.RadioButton_Settings_WaterCalculation_VerticalBeam.Text
        ElseIf (_MainForm.RadioButton_Settings_WaterCalculation_DBT.Checked) Then
            Result = _MainForm.RadioButton_Settings_WaterCalculation_DBT.Text
        ElseIf (_MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Checked) Then
            Result = _MainForm.RadioButton_Settings_WaterCalculation_VADCPBeam.Text
        ElseIf (_MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked) Then
            Result = _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Text
        End If

        Return Result

    End Function

    Public Shared Function GetAverageConditionText()
        Dim Result As String = String.Empty

        ' With averaging off, the unused text is returned. Otherwise the checked averaging mode
        ' picks a resource format string. Box and distance fill it with the caption and one text
        ' box. Time fills it with the caption, the minute and second boxes, and the start or every
        ' caption.
        If (_MainForm.CheckBox_Analysis_Average.Checked) Then
            If (_MainForm.RadioButton_Average_Box.Checked) Then
                Result = String.Format(My.Resources.TEXT_FORMAT_AVERAGE_BOX, _MainForm.RadioButton_Average_Box.Text, _MainForm.TextBox_Average_Box.Text)
            ElseIf (_MainForm.RadioButton_Average_Distance.Checked) Then
                Result = String.Format(My.Resources.TEXT_FORMAT_AVERAGE_DISTANCE, _MainForm.RadioButton_Average_Distance.Text, _MainForm.TextBox_Average_Distance.Text)
            ElseIf (_MainForm.RadioButton_Average_Time.Checked) Then
                Dim RadioButton_Average_Time_Text As String = String.Empty
                ' If neither start nor every is checked, the last format argument is an empty
                ' string.
                If (_MainForm.RadioButton_Average_Time_Start.Checked) Then
                    RadioButton_Average_Time_Text = _MainForm.RadioButton_Average_Time_Start.Text
                ElseIf (_MainForm.RadioButton_Average_Time_Every.Checked) Then
                    RadioButton_Average_Time_Text = _MainForm.RadioButton_Average_Time_Every.Text
                End If
                Result = String.Format(My.Resources.TEXT_FORMAT_AVERAGE_TIME, _MainForm.RadioButton_Average_Time.Text,
                                       _MainForm.TextBox_Average_Time_Minute.Text, _MainForm.TextBox_Average_Time_Second.Text,
                                       RadioButton_Average_Time_Text)
            End If
        Else
            Result = My.Resources.TEXT_OUTPUT_UNUSED
        End If

        Return Result

    End Function

    Public Shared Function GetAverageMovingText()
        Dim Result As String = String.Empty

        ' The moving-average format is filled with the check box caption and the X text box as
        ' typed, without parsing.
        If (_MainForm.CheckBox_Average_Move.Checked) Then
            Result = String.Format(My.Resources.TEXT_FORMAT_AVERAGE_MOVING,
                                   _MainForm.CheckBox_Average_Move.Text, _MainForm.TextBox_Average_MoveX.Text)
        Else
            Result = My.Resources.TEXT_OUTPUT_UNUSED
        End If

        Return Result

    End Function

    Public Shared Function GetLinerUsingText()
        Dim Result As String = String.Empty
        ' Only on or off is reported here; GetLinerStyleText gives the mode.
        If (_MainForm.CheckBox_TrackLinear.Checked) Then
            Result = My.Resources.TEXT_OUTPUT_USE
        Else
            Result = My.Resources.TEXT_OUTPUT_UNUSED
        End If

        Return Result

    End Function

    Public Shared Function GetLinerStyleText()
        Dim Result As String = String.Empty

        ' Auto gives its caption alone. Manual gives the caption, a comma, the fixed angle and
        ' "deg", so an angle of 15 gives "<caption>,15deg". The result is empty when neither is
        ' checked.
        If (_MainForm.RadioButton_TrackLinear_Auto.Checked) Then

            Result = String.Format("{0}", _MainForm.RadioButton_TrackLinear_Auto.Text)

        ElseIf (_MainForm.RadioButton_TrackLinear_Manual.Checked) Then

            Result = String.Format("{0},{1}deg", _MainForm.RadioButton_TrackLinear_Manual.Text, _MainForm.NumericUpDown_Linear_ManualFixed.Value)

        End If

        Return Result

    End Function

    Public Shared Function GetRealRangeComplementText()
        Dim Result As String = String.Empty

        ' Maps CheckBox_CurrentInterpolate to the use or unused resource text.
        If (_MainForm.CheckBox_CurrentInterpolate.Checked) Then
            Result = My.Resources.TEXT_OUTPUT_USE
        Else
            Result = My.Resources.TEXT_OUTPUT_UNUSED
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Same use/unused mapping, for any Boolean the caller passes.
    ''' </summary>
    Public Shared Function GetTFText(tf As Boolean)
        Dim Result As String = String.Empty

        If (tf) Then
            Result = My.Resources.TEXT_OUTPUT_USE
        Else
            Result = My.Resources.TEXT_OUTPUT_UNUSED
        End If

        Return Result

    End Function

    Public Shared Function GetUnitTypeVelocityText()
        Dim Result As String = String.Empty

        ' Velocity unit caption. ConvertVelocityData reads Pblc.MainFormInfo.AnalysisUnitVelocityK
        ' rather than this radio button.
        If (_MainForm.RadioButton_Analysis_Unit_Velocity_Cm.Checked) Then
            Result = _MainForm.RadioButton_Analysis_Unit_Velocity_Cm.Text
        ElseIf (_MainForm.RadioButton_Analysis_Unit_Velocity_K.Checked) Then
            Result = _MainForm.RadioButton_Analysis_Unit_Velocity_K.Text
        End If

        Return Result

    End Function

    Public Shared Function GetUnitTypeDistanceText()
        Dim Result As String = String.Empty

        ' Distance unit caption. ConvertUnit_DepthRange and ConvertUnit_SurfacePressure read
        ' Pblc.MainFormInfo.AnalysisUnitDistanceM instead.
        If (_MainForm.RadioButton_Analysis_Unit_Distance_Cm.Checked) Then
            Result = _MainForm.RadioButton_Analysis_Unit_Distance_Cm.Text
        ElseIf (_MainForm.RadioButton_Analysis_Unit_Distance_M.Checked) Then
            Result = _MainForm.RadioButton_Analysis_Unit_Distance_M.Text
        End If

        Return Result

    End Function

    Public Shared Function GetLatLogFormatText()
        Dim Result As String = String.Empty

        ' Lat/long format caption. ConvertLatLogData chooses its format from the matching
        ' Pblc.MainFormInfo flags, not from these buttons.
        If (_MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.Checked) Then
            Result = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Decimal.Text
        ElseIf (_MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.Checked) Then
            Result = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_Irregular60Digit.Text
        ElseIf (_MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.Checked) Then
            Result = _MainForm.RadioButton_SensorOutput_XYZData_LatLogFormat_DegreesSeconds.Text
        End If

        Return Result
    End Function

    Public Shared Function GetTrackingResouceText()
        Dim Result As String = String.Empty

        ' Or evaluates both flags. A tracking source is reported only when bottom-track or GGA
        ' data exists; otherwise the none text is returned. With data present but no source button
        ' checked, the result is empty.
        If (Pblc.HasBottomTrackData Or Pblc.HasGGAsomething) Then
            If (_MainForm.RadioButton_TrackingSource_BottomTrack.Checked) Then
                Result = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_BT
            ElseIf (_MainForm.RadioButton_TrackingSource_OuterGGA.Checked) Then
                Result = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA
            ElseIf (_MainForm.RadioButton_TrackingSource_OuterVTG.Checked) Then
                Result = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALVTG
            ElseIf (_MainForm.RadioButton_TrackingSource_InnerGGA.Checked) Then
                Result = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_INTERNALGGA
            End If
        Else
            Result = My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE_NONE
        End If

        Return Result
    End Function


    Public Shared Function GetSidelobeCutText()
        Dim Result As String = String.Empty

        ' With the cut on, the numeric value is printed with a percent sign, so 6 gives "6%".
        ' Otherwise the unused text is returned.
        If (_MainForm.CheckBox_SideRobeCut.Checked) Then
            Result = String.Format("{0}%", _MainForm.valSideLobeCut.Value)
        Else
            Result = My.Resources.TEXT_OUTPUT_UNUSED
        End If

        Return Result
    End Function

    Public Shared Function GetGroundModeText() As String
        ' When Pblc.IsTeiten is set, the unused text is returned without reading the grid at all.
        If (Pblc.IsTeiten) Then
            Return My.Resources.TEXT_OUTPUT_UNUSED_HIRA
        End If
        '左詰めに、falseではないものを全部結合したいぞ
        'false＝指定範囲内*

        Dim sb As New StringBuilder

        Dim bGroundModeGagueWT As Boolean = False
        Dim bGroundModeGagueRdis As Boolean = False
        Dim bGroundModeGagueDisSNR As Boolean = False
        Dim bGroundModeGagueDisCorr As Boolean = False

        ' DataGridView.Item takes the column first, then the row: column 1 of rows 11 to 14 holds
        ' a flag and column 0 holds its label. A cell whose text is not True or False (case
        ' ignored), including an empty cell, fails TryParse and is skipped like a False one.
        If Boolean.TryParse(CStr(_MainForm.DataGridView_FileInfo.Item(1, 11).Value), bGroundModeGagueWT) = True Then
            If bGroundModeGagueWT = True Then
                sb.Append(_MainForm.DataGridView_FileInfo.Item(0, 11).Value)
                sb.Append(",")
            End If
        End If
        If Boolean.TryParse(CStr(_MainForm.DataGridView_FileInfo.Item(1, 12).Value), bGroundModeGagueRdis) = True Then
            If bGroundModeGagueRdis = True Then
                sb.Append(_MainForm.DataGridView_FileInfo.Item(0, 12).Value)
                sb.Append(",")
            End If
        End If
        If Boolean.TryParse(CStr(_MainForm.DataGridView_FileInfo.Item(1, 13).Value), bGroundModeGagueDisSNR) = True Then
            If bGroundModeGagueDisSNR = True Then
                sb.Append(_MainForm.DataGridView_FileInfo.Item(0, 13).Value)
                sb.Append(",")
            End If
        End If
        If Boolean.TryParse(CStr(_MainForm.DataGridView_FileInfo.Item(1, 14).Value), bGroundModeGagueDisCorr) = True Then
            If bGroundModeGagueDisCorr = True Then
                sb.Append(_MainForm.DataGridView_FileInfo.Item(0, 14).Value)
                sb.Append(",")
            End If
        End If

        ' Each appended label is followed by a comma, and the final comma is trimmed. Rows 11 and
        ' 13 true give "<label11>,<label13>"; no row true gives an empty string.
        Dim tt As String = sb.ToString.TrimEnd(","c)
        Return tt
    End Function


    Public Shared Function GetSensorDirectionText() As String
        Dim Result As String = String.Empty


        ' The fixed words Up and Down are returned, not form captions. The result is empty if
        ' neither button is checked.
        If (_MainForm.RadioButton_SensorDirection_Up.Checked) Then
            Result = "Up"
        ElseIf (_MainForm.RadioButton_SensorDirection_Down.Checked) Then
            Result = "Down"
        End If

        Return Result

    End Function

    Public Shared Function GetSWText() As String
        Dim Result As String = String.Empty


        ' Reads the cfgDischarge form rather than _MainForm. The manual choice appends the numeric
        ' box's text to its resource label with no separator.
        If (cfgDischarge.RadioButton_SW_orthogonalEns.Checked) Then
            Result = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_TYOKKO
        ElseIf (cfgDischarge.RadioButton_SW_orthogonal.Checked) Then
            Result = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_ODANTYOKKO
        ElseIf (cfgDischarge.RadioButton_SW_AveDir.Checked) Then
            Result = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_AveRyuko
        ElseIf (cfgDischarge.RadioButton_SW_Mag.Checked) Then
            Result = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_MAG
        ElseIf (cfgDischarge.RadioButton_SW_ManualFix.Checked) Then
            Result = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_User & cfgDischarge.NumericUpDown_TSW_ManualFixed.Text
        ElseIf (cfgDischarge.RadioButton_SW_28.Checked) Then
            Result = My.Resources.TEXT_LABEL_DISCHARGEINFOITEM_SW_28
        End If

        Return Result
    End Function

#Region "データ取得関数(Beamデータやアベレージデータの特定範囲を取得して返す)"

    ''' <summary>
    ''' 引数で指定されるビームの相関値を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetCorrilationDataFromBeam(ByVal beamNo As Integer) As Single(,)

        ' GetCorrelation returns a (beam, ens, cell) array. beamNo is used directly as the beam
        ' index, so 0 selects the first beam here, unlike GetVelocityData.
        Dim FirstArray(,,) As Single = ClassGetData.GetCorrelation() '(beam,ens,cell)

        Dim NumberEns As Integer = Pblc.TotalEnsNum
        Dim NumberCell As Integer = Pblc.finalData.NumberCell


        Dim ReturnArray(,) As Single 'Lo->ens Hi->cell

        ' ReDim takes upper bounds, so TotalEnsNum ensembles give rows 0 to TotalEnsNum-1 and
        ' cells 0 to NumberCell: 50 ensembles and 20 cells give a 50 by 21 array. Only cells 1 to
        ' NumberCell are copied, so column 0 stays 0.
        ReDim ReturnArray(NumberEns - 1, NumberCell)

        For ens As Integer = 0 To NumberEns - 1
            For cell As Integer = 1 To NumberCell
                ReturnArray(ens, cell) = FirstArray(beamNo, ens, cell)
            Next
        Next


        GetCorrilationDataFromBeam = ReturnArray


    End Function

    ''' <summary>
    ''' アベレージ相関データの取得関数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetCorrilationDataFromBeamAverage() As Single(,)

        Dim FirstArray(,,) As Single = ClassGetData.GetCorrelation() '(beam,ens,cell)

        Dim NumberEns As Integer
        Dim NumberCell As Integer = Pblc.finalData.NumberCell

        ' The ensemble bound comes from the source array's second dimension rather than from
        ' TotalEnsNum, so the result covers every ensemble that GetCorrelation returns.
        NumberEns = UBound(FirstArray, 2)

        Dim ReturnArray(,) As Single 'Lo->ens Hi->cell
        ReDim ReturnArray(NumberEns, NumberCell)

        For ens As Integer = 0 To NumberEns
            For cell As Integer = 1 To NumberCell
                ' A plain mean of beams 0 to 3, whichever beams are in use: 100, 110, 120 and 130
                ' give 115. Cell column 0 is left at 0.
                ReturnArray(ens, cell) = FirstArray(0, ens, cell)
                ReturnArray(ens, cell) += FirstArray(1, ens, cell)
                ReturnArray(ens, cell) += FirstArray(2, ens, cell)
                ReturnArray(ens, cell) += FirstArray(3, ens, cell)
                ReturnArray(ens, cell) /= 4
            Next
        Next

        GetCorrilationDataFromBeamAverage = ReturnArray


    End Function

    ''' <summary>
    ''' 引数で指定されるビームの反射強度を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetEchoDataFromBeam(ByVal beamNo As Integer) As Single(,)

        ' Same extraction as GetCorrilationDataFromBeam, applied to the echo array from
        ' ClassGetData.GetEcho, with beamNo as a direct index.
        Dim FirstArray(,,) As Single = ClassGetData.GetEcho() '(beam,ens,cell)

        Dim NumberEns As Integer = Pblc.TotalEnsNum
        Dim NumberCell As Integer = Pblc.finalData.NumberCell


        Dim ReturnArray(,) As Single 'Lo->ens Hi->cell

        ReDim ReturnArray(NumberEns - 1, NumberCell)

        For ens As Integer = 0 To NumberEns - 1
            For cell As Integer = 1 To NumberCell
                ReturnArray(ens, cell) = FirstArray(beamNo, ens, cell)
            Next
        Next


        GetEchoDataFromBeam = ReturnArray


    End Function


    ''' <summary>
    ''' アベレージエコーデータの取得関数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetEchoDataFromBeamAverage() As Single(,)

        Dim FirstArray(,,) As Single = ClassGetData.GetEcho() '(beam,ens,cell)

        ' As in the correlation average, the size follows the echo array's own ensemble bound, and
        ' the mean always divides by 4.
        Dim NumberEns As Integer = UBound(FirstArray, 2)
        Dim NumberCell As Integer = Pblc.finalData.NumberCell

        Dim ReturnArray(,) As Single 'Lo->ens Hi->cell
        ReDim ReturnArray(NumberEns, NumberCell)

        For ens As Integer = 0 To NumberEns
            For cell As Integer = 1 To NumberCell
                ReturnArray(ens, cell) = FirstArray(0, ens, cell)
                ReturnArray(ens, cell) += FirstArray(1, ens, cell)
                ReturnArray(ens, cell) += FirstArray(2, ens, cell)
                ReturnArray(ens, cell) += FirstArray(3, ens, cell)
                ReturnArray(ens, cell) /= 4
            Next
        Next


        GetEchoDataFromBeamAverage = ReturnArray


    End Function

    ''' <summary>
    ''' 引数で指定されるビームのPG値を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPersentGoodDataFromBeam(ByVal beamNo As Integer) As Single(,)

        ' Per-beam percent-good copy. beamNo is again a direct index and the cells start at 1.
        Dim FirstArray(,,) As Single = ClassGetData.GetPersentGood() '(beam,ens,cell)

        Dim NumberEns As Integer = Pblc.TotalEnsNum
        Dim NumberCell As Integer = Pblc.finalData.NumberCell


        Dim ReturnArray(,) As Single 'Lo->ens Hi->cell

        ReDim ReturnArray(NumberEns - 1, NumberCell)

        For ens As Integer = 0 To NumberEns - 1
            For cell As Integer = 1 To NumberCell
                ReturnArray(ens, cell) = FirstArray(beamNo, ens, cell)
            Next
        Next


        GetPersentGoodDataFromBeam = ReturnArray


    End Function

    ''' <summary>
    ''' PG1&4の取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPersentGoodDataFromBeam1Plus4() As Single(,)

        Dim PersentGoodData As Single(,,) = ClassGetData.GetPersentGood() '(beam,ens,cell)
        ' NumberEns already holds the last index here, so ReDim gives the same TotalEnsNum rows as
        ' the per-beam functions.
        Dim NumberEns As Integer = Pblc.TotalEnsNum - 1
        Dim NumberCell As Integer = Pblc.finalData.NumberCell
        Dim PG_value As Single(,) '( ens,cell)
        ReDim PG_value(NumberEns, NumberCell)


        ' Without percent-good data, the zero-filled array is returned. It is still sized
        ' TotalEnsNum by NumberCell+1, so callers can index it as usual.
        If (Pblc.HasPersentGoodData = False) Then
            Return PG_value
        End If

        For ens As Integer = 0 To NumberEns
            For cell As Integer = 1 To NumberCell
                ' Beams 0 and 3 are summed, not averaged: 40 and 55 give 95.
                PG_value(ens, cell) = PersentGoodData(0, ens, cell)
                PG_value(ens, cell) += PersentGoodData(3, ens, cell)
            Next
        Next

        Return PG_value

    End Function


    ''' <summary>
    ''' 引数で指定されるビームの各セルの速度値を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetVelocityData(ByVal beamNo As Integer) As Single(,)

        'Velocityを最終データのものを取得するように変更
        Dim FirstArray(,,) As Single = Pblc.finalData.Velocity '(beam,ens,cell)


        ' Velocity is read from Pblc.finalData itself rather than through ClassGetData, and sized
        ' by TotalEnsNum and NumberCell.
        Dim NumberEns As Integer = Pblc.TotalEnsNum '速度データ数
        Dim NumberCell As Integer = Pblc.finalData.NumberCell '最大セル数

        '2次元配列
        Dim ReturnArray(,) As Single 'Lo->ens Hi->cell

        ReDim ReturnArray(NumberEns - 1, NumberCell)

        For ens As Integer = 0 To NumberEns - 1
            For cell As Integer = 0 To NumberCell
                ' beamNo is 1-based here, since beamNo - 1 selects the beam. Cells run from 0 to
                ' NumberCell inclusive, so column 0 is copied too.
                ReturnArray(ens, cell) = FirstArray(beamNo - 1, ens, cell)
            Next
        Next


        GetVelocityData = ReturnArray

    End Function

    ''' <summary>
    ''' HADCPのビーム速を取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetHADCPBeamVelocityData() As Single(,)

        Dim FirstArray_X(,) As Single = Pblc.finalData.Vel_X
        Dim FirstArray_Y(,) As Single = Pblc.finalData.Vel_Y

        Dim NumberEns As Integer = Pblc.TotalEnsNum '速度データ数
        Dim NumberCell As Integer = Pblc.finalData.NumberCell '最大セル数

        Dim ReturnArray(,) As Single 'Lo->ens Hi->cell
        ReDim ReturnArray(NumberEns - 1, NumberCell)

        For ens As Integer = 0 To NumberEns - 1
            For cell As Integer = 0 To NumberCell - 1
                ' Gives the horizontal speed from the X and Y components, rounded to five
                ' decimals: 3 and 4 give 5. Cells run only to NumberCell - 1, so the last column
                ' of the NumberCell+1 wide array keeps 0.
                ReturnArray(ens, cell) = Math.Round(Math.Sqrt(FirstArray_X(ens, cell) ^ 2 + FirstArray_Y(ens, cell) ^ 2), 5)
            Next
        Next

        GetHADCPBeamVelocityData = ReturnArray

    End Function

    ''' <summary>
    ''' アベレージ用abtの算出
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetAbtDataFromBeamAverage() As Single(,)

        ' The ABT data is worked out when first asked for, as for the ABT contour.
        If mdlData.abtdata Is Nothing Then
            ' The initialisation comes before the cut against Pblc.finalData, and both finish
            ' before GetAbtData is read below.
            _mdlClicAction.InitializeAbtALLData()
            _mdlClicAction.CalcDataCutFromAbtData(Pblc.finalData)
        End If
        ' The ABT array is Double but the result is Single, so each value is narrowed as it is
        ' stored and summed.
        Dim FirstArray(,,) As Double = ClassGetData.GetAbtData() '(beam,ens,cell)
        Dim NumberEns As Integer = UBound(FirstArray, 2)


        Dim ReturnArray(,) As Single
        ReDim ReturnArray(NumberEns, Pblc.finalData.NumberCell)


        For ens As Integer = 0 To NumberEns
            ' Cells 0 to NumberCell - 1 are filled and the last column keeps 0. Beams of 2.0, 4.0,
            ' 6.0 and 8.0 give 5.0, always dividing by 4.
            For cell As Integer = 0 To Pblc.finalData.NumberCell - 1
                ReturnArray(ens, cell) = FirstArray(0, ens, cell)
                ReturnArray(ens, cell) += FirstArray(1, ens, cell)
                ReturnArray(ens, cell) += FirstArray(2, ens, cell)
                ReturnArray(ens, cell) += FirstArray(3, ens, cell)
                ReturnArray(ens, cell) /= 4
            Next
        Next
        GetAbtDataFromBeamAverage = ReturnArray

    End Function

    ''' <summary>
    ''' レイヤ平均Abt取得関数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetAbtDataFromLayerAve() As Double(,)

        ' The ABT data is worked out when first asked for, as for the ABT contour.
        If mdlData.abtdata Is Nothing Then
            _mdlClicAction.InitializeAbtALLData()
            _mdlClicAction.CalcDataCutFromAbtData(Pblc.finalData)
        End If
        Dim FirstArray(,,) As Double = ClassGetData.GetAbtData() '(beam,ens,cell)

        Dim NumberEns As Integer = Pblc.TotalEnsNum
        Dim NumberCell As Integer = Pblc.finalData.NumberCell


        Dim ReturnArray(,) As Double 'Lo->ens Hi->cell
        ReDim ReturnArray(NumberEns - 1, NumberCell)
        Dim Result As Double = 0
        Dim DataCount As Double = 0
        ' Cell is the outer loop here. Each element is computed on its own, so the loop order does
        ' not change the result.
        For cell As Integer = 0 To NumberCell
            For ens As Integer = 0 To NumberEns - 1
                Result = 0
                DataCount = 0
                ' Only beams switched on in Pblc.MainFormInfo enter the mean: with beams 1 and 3
                ' on and values 80 and 90, the result is 85. If no beam is on, 9999 is stored
                ' instead, so DataCount is never 0 at the division.
                If (Pblc.MainFormInfo.UseBeam1 = True OrElse Pblc.MainFormInfo.UseBeam2 = True OrElse Pblc.MainFormInfo.UseBeam3 = True OrElse Pblc.MainFormInfo.UseBeam4 = True) Then
                    If (Pblc.MainFormInfo.UseBeam1 = True) Then
                        Result += FirstArray(0, ens, cell)
                        DataCount += 1
                    End If

                    If (Pblc.MainFormInfo.UseBeam2 = True) Then
                        Result += FirstArray(1, ens, cell)
                        DataCount += 1
                    End If

                    If (Pblc.MainFormInfo.UseBeam3 = True) Then
                        Result += FirstArray(2, ens, cell)
                        DataCount += 1
                    End If

                    If (Pblc.MainFormInfo.UseBeam4 = True) Then
                        Result += FirstArray(3, ens, cell)
                        DataCount += 1
                    End If

                    ReturnArray(ens, cell) = Result / DataCount
                Else
                    ReturnArray(ens, cell) = 9999 'nodata
                End If
            Next
        Next

        GetAbtDataFromLayerAve = ReturnArray

    End Function

    ''' <summary>
    ''' fluxの算出
    ''' </summary>
    ''' <param name="abtAve"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFluxData(abtAve As Double(,)) As Single(,)

        'flux=velocityratio(注意！！！m単位の速度なのかcm単位の速度なのか)
        Dim SW(,) As Single = ClassGetData.GetVelocitySW() '(ens,cell)

        ' SW is an (ens, cell) array from ClassGetData.GetVelocitySW. abtAve must cover ensembles
        ' 0 to TotalEnsNum-1 and cells 0 to NumberCell, which is the shape GetAbtDataFromLayerAve
        ' returns.
        Dim NumberEns As Integer = Pblc.TotalEnsNum
        Dim NumberCell As Integer = Pblc.finalData.NumberCell

        Dim ReturnArray(,) As Single 'Lo->ens Hi->cell
        ReDim ReturnArray(NumberEns - 1, NumberCell)

        '温度+SW(flux)
        For cell As Integer = 0 To NumberCell
            For ens As Integer = 0 To NumberEns - 1
                ' Each value is abtAve divided by 1000, plus SW: 2000 and 0.5 give 2.5.
                ReturnArray(ens, cell) = abtAve(ens, cell) / 1000 + SW(ens, cell)
            Next
        Next

        GetFluxData = ReturnArray
    End Function

    ''' <summary>
    ''' VBへ変換された速度データの速度値を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertVelocityData(velData As Single(,)) As Single(,)

        ' The bounds come from the input array itself, so any (ens, cell) array can be passed.
        ' GetLength minus 1 gives the upper index that ReDim expects.
        Dim NumberEns As Integer = velData.GetLength(0) - 1 '速度データ数
        Dim NumberCell As Integer = velData.GetLength(1) - 1 '最大セル数


        '2次元配列
        Dim ReturnArray(,) As Single 'Lo->ens Hi->cell

        ReDim ReturnArray(NumberEns, NumberCell)

        Dim coef As Single = 1.0
        ' The scale stays 1.0 unless Pblc.MainFormInfo.AnalysisUnitVelocityK is set, in which case
        ' it is 0.01944.
        If (Pblc.MainFormInfo.AnalysisUnitVelocityK) Then
            coef = 0.01944
        End If

        For ens As Integer = 0 To NumberEns
            For cell As Integer = 0 To NumberCell
                ' Values of 9999 or more pass through unscaled, so no-data markers survive. With
                ' the 0.01944 factor, 100 becomes 1.944 while 9999 stays 9999.
                If velData(ens, cell) < 9999 Then
                    ReturnArray(ens, cell) = velData(ens, cell) * coef
                Else
                    ReturnArray(ens, cell) = velData(ens, cell)
                End If
            Next
        Next


        ConvertVelocityData = ReturnArray


    End Function

    ''' <summary>
    ''' 設定単位に応じた距離データ内容を返す
    ''' </summary>
    ''' <param name="depthData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertUnit_DepthRange(depthData As Single) As Single
        Dim coef As Single = 1.0
        If (Pblc.MainFormInfo.AnalysisUnitDistanceM) Then
            ' With the metre setting the value is divided by 100, so 250 becomes 2.5. Otherwise it
            ' is returned unchanged.
            coef = 100
        End If

        Return depthData / coef
    End Function


    ''' <summary>
    ''' 設定単位に応じた水圧データ内容を返す
    ''' </summary>
    ''' <param name="depthData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertUnit_SurfacePressure(depthData As Single) As Single
        Dim coef As Single = 1.0
        Dim Result As Single

        If (Pblc.MainFormInfo.AnalysisUnitDistanceM) Then
            '　ｍの時
            coef = 1000
            ' With the metre setting the value is divided by 1000, so 12345 becomes 12.345. The
            ' quotient is passed to myFnc.Fun_Format with 9 and 3, and the returned text is turned
            ' back into a Single with CSng.
            Result = CSng(myFnc.Fun_Format((depthData / coef), 9, 3))
        Else
            '　cmの時
            coef = 10
            ' Otherwise the value is divided by 10, so 12345 becomes 1234.5. It is then formatted
            ' with 12 and 1 before the conversion back.
            Result = CSng(myFnc.Fun_Format((depthData / coef), 12, 1))
        End If

        Return Result
    End Function

    ''' <summary>
    ''' 配列を設定単位に応じた距離データ内容してセルを返す
    ''' </summary>
    ''' <param name="depthData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertUnit_mcm(depthData As Single()) As Single()


        ' The result has the same length as the input. An empty input gives NumberCell = -1, an
        ' empty result array and no loop passes.
        Dim NumberCell As Integer = depthData.GetLength(0) - 1
        Dim FileOutArray(NumberCell) As Single

        For cell As Integer = 0 To NumberCell

            ' Or checks both conditions for every cell. When the water-pressure method is selected
            ' or Pblc.IsVADCPUse is set, each value goes through the pressure conversion;
            ' otherwise it goes through the depth-range conversion.
            If _MainForm.RadioButton_Settings_WaterCalculation_WaterPressureSensor.Checked Or Pblc.IsVADCPUse Then
                FileOutArray(cell) = ConvertUnit_SurfacePressure(depthData(cell))

            Else
                FileOutArray(cell) = ConvertUnit_DepthRange(depthData(cell))

            End If
        Next

        Return FileOutArray


    End Function

    ''' <summary>
    ''' 座標変換済のLat,Long変換を行う
    ''' </summary>
    ''' <param name="baseLat"></param>
    ''' <param name="baseLog"></param>
    ''' <param name="resLatText"></param>
    ''' <param name="resLogText"></param>
    ''' <remarks></remarks>
    Public Shared Sub ConvertLatLogData(baseLat As Double, baseLog As Double, ByRef resLatText As String, ByRef resLogText As String)

        Dim tempLatLog As Double = 0.0
        Dim tempLatLogSeconds As Double = 0.0

        ' Select Case True runs the first branch whose flag is True. If none of the three format
        ' flags is set, resLatText and resLogText keep whatever the caller passed in.
        Select Case True

            Case Pblc.MainFormInfo.SensorOutputXYZDataLatLogFormatDecimal

                '出力情報作成
                mdlZahyo.dofunTOdo(baseLat, baseLog, tempLatLog, tempLatLogSeconds)
                ' Both outputs of mdlZahyo.dofunTOdo are printed with at least two integer digits
                ' and nine decimals, so 5.5 gives 05.500000000.
                resLatText = String.Format("{0:00.000000000}", tempLatLog)
                resLogText = String.Format("{0:00.000000000}", tempLatLogSeconds)

            Case Pblc.MainFormInfo.SensorOutputXYZDataLatLogFormatIrregular60Digit

                ' The input values are printed as they are, with no conversion call.
                resLatText = String.Format("{0:00.000000000}", baseLat)
                resLogText = String.Format("{0:00.000000000}", baseLog)

            Case Pblc.MainFormInfo.SensorOutputXYZDataLatLogFormatDegreesSeconds

                '出力情報作成
                mdlZahyo.dofunTOdofunbyou(baseLat, baseLog, tempLatLog, tempLatLogSeconds)
                ' The symbols °, ′ and ″ are literal characters in this custom format, so the
                ' integer digits are read in pairs: 351530.25 gives 35°15′30.250000000″. Extra
                ' leading digits go to the first field, so 1351530 gives 135°15′30.000000000″.
                resLatText = String.Format("{0:00°00′00.000000000″}", tempLatLog)
                resLogText = String.Format("{0:00°00′00.000000000″}", tempLatLogSeconds)

        End Select


    End Sub

#End Region

End Class
