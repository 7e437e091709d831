' Writes the mesh output text files. Each file is a $Header block of label,value lines taken from
' the main form and settings, followed by a $Data block: a heading row of cell depths, then one
' comma-separated row per ensemble with the real ensemble number, clock, travelled distance,
' latitude, longitude, bottom depth, pressure and the per-cell values. The public entry methods
' set the shared _outputFilePath and create any folder first. They then call one OutputMeshData_*
' routine per checked option; each routine fetches its matrix and passes it to a writer that
' appends "." plus an extension to _outputFilePath. Discharge output goes through separate writers
' that read _mdlCalcDischarge, mark bank rows and, for the 28hou table, derive section areas and
' discharge from neighbouring points. The routines depend on an entry method having set
' _outputFilePath, and the 28hou writer lengthens that path with a section suffix.
Imports System.IO
Imports VAt.FileOutput
Imports VAt.GetData
Imports VAt.AllDatas


''' <summary>
''' Every member is Shared, so a single output base path serves all callers at once. The writers
''' read most of their inputs from _MainForm, cfg4, cfgDischarge and the global finalData rather
''' than from parameters.
''' </summary>
Public Class FileOutputMesh

#Region "Mesh Input File "
	''' <summary>
	''' Base path of the current output, without an extension. Each writer forms its file name as
	''' this value, a dot and its own extension. The four public entry methods assign it, and it
	''' keeps the last assigned value between calls.
	''' </summary>
	Private Shared _outputFilePath As String = String.Empty

	''' <summary>
	''' Meshデータファイルの出力処理の窓口
	''' </summary>
	''' <remarks></remarks>
	Public Shared Sub OutputMeshData()

		' Every selected quantity goes into the same folder under the same base name, so the files
		' differ only by extension. The batch method below puts each quantity in its own subfolder
		' instead.
		_outputFilePath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, FileOutput.OutputFileNameBase)

		' Either Earth box enters the shared E/N routine, which checks each box again, so only the
		' checked component is written.
		If _MainForm.CheckBox_MeshOutput_EarthLocation_TcoE.Checked OrElse _MainForm.CheckBox_MeshOutput_EarthLocation_TcoN.Checked Then
			OutputMeshData_TcoEandTcoN()
		End If
		If _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked OrElse _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked Then
			OutputMeshData_TcoXandTcoY()
		End If
		If _MainForm.CheckBox_MeshOutput_TcoV.Checked Then
			OutputMeshData_TcoV()
		End If
		If _MainForm.CheckBox_MeshOutput_TSW.Checked Then
			OutputMeshData_TSW()
		End If
		If _MainForm.CheckBox_MeshOutput_TcoZ.Checked Then
			OutputMeshData_TcoZ()
		End If
		If _MainForm.CheckBox_MeshOutput_TErr.Checked Then
			OutputMeshData_TErr()
		End If
		If _MainForm.CheckBox_MeshOutput_TABT.Checked Then
			OutputMeshData_TABT()
		End If
		If _MainForm.CheckBox_MeshOutput_TFLUX.Checked Then
			' The tab at index 10 of TabControl_Conter is selected before the TFLUX file is
			' written; the batch path writes TFLUX without changing the tab.
			_MainForm.TabControl_Conter.SelectedIndex = 10
			OutputMeshData_TFLUX()
		End If
		If _MainForm.CheckBox_MeshOutput_TDir.Checked Then
			OutputMeshData_TDir()
		End If
		' Any checked beam box enters the group routine, which checks each box again and writes
		' one file per checked beam, so no empty files are produced for unchecked beams.
		If _MainForm.CheckBox_MeshOutput_Tcor_Beam1.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_Tcor_Beam2.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_Tcor_Beam3.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_Tcor_Beam4.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_Tcor_Beam5.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_Tcor_BeamAverage.Checked Then
			OutputMeshData_Tcor()
		End If

		If _MainForm.CheckBox_MeshOutput_TcoI_Beam1.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TcoI_Beam2.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TcoI_Beam3.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TcoI_Beam4.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TcoI_Beam5.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TcoI_BeamAverage.Checked Then
			OutputMeshData_TcoI()
		End If

		If _MainForm.CheckBox_MeshOutput_TPG_PG1.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TPG_PG2.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TPG_PG3.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TPG_PG4.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TPG_PG1P4.Checked Then
			OutputMeshData_TPG()
		End If

		If _MainForm.CheckBox_MeshOutput_BeamLocation_Beam1.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_BeamLocation_Beam2.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_BeamLocation_Beam3.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_BeamLocation_Beam4.Checked Then
			OutputMeshData_TB()
		End If

		If _MainForm.CheckBox_MeshOutput_VSW_VSW1.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_VSW_VSW2.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_VSW_VSW3.Checked Then
			OutputMeshData_VSW()
		End If

		' The TcoH box belongs to the HADCP output controls, yet its file is written here with the
		' same base path as the mesh files.
		If _MainForm.CheckBox_HadcpOutput_TcoH.Checked Then
			OutputMeshData_TcoH()
		End If
	End Sub

	''' <summary>
	''' Batch variant: each checked quantity gets its own subfolder under MeshOutputFolderPath,
	''' named by that quantity's extension resource. _outputFilePath is re-pointed into the
	''' subfolder before each writer runs. E and N are called separately rather than through the
	''' combined routine, and no tab is selected before TFLUX.
	''' </summary>
	Public Shared Sub OutputBatchMeshData()
		Dim rootPath As String = String.Empty
		If _MainForm.CheckBox_MeshOutput_EarthLocation_TcoE.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TcoE)
			' The subfolder, with any missing parent folders, is created only when it is absent,
			' so writing never targets a folder that does not exist.
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			' With a mesh folder "out" and a base name "run1", the TcoE file lands at out\<TcoE
			' extension>\run1.<TcoE extension>, because the writer appends the same extension
			' again.
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TcoE()
		End If
		If _MainForm.CheckBox_MeshOutput_EarthLocation_TcoN.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TcoN)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TcoN()
		End If
		If _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TcoX)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TcoX()
		End If
		If _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TcoY)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TcoY()
		End If
		If _MainForm.CheckBox_MeshOutput_TcoV.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TcoV)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TcoV()
		End If
		If _MainForm.CheckBox_MeshOutput_TSW.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TSW)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TSW()
		End If
		If _MainForm.CheckBox_MeshOutput_TcoZ.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TcoZ)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TcoZ()
		End If
		If _MainForm.CheckBox_MeshOutput_TErr.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TErr)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TErr()
		End If
		If _MainForm.CheckBox_MeshOutput_TABT.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TABT)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TABT()
		End If
		If _MainForm.CheckBox_MeshOutput_TFLUX.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TFLUX)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TFLUX()
		End If
		If _MainForm.CheckBox_MeshOutput_TDir.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TDir)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TDir()
		End If
		' One Tcor subfolder holds every beam file; the files inside it are told apart by the
		' _Beam1 … _BeamAve suffixes that the group routine adds to the extension.
		If _MainForm.CheckBox_MeshOutput_Tcor_Beam1.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_Tcor_Beam2.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_Tcor_Beam3.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_Tcor_Beam4.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_Tcor_Beam5.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_Tcor_BeamAverage.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_Tcor)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_Tcor()
		End If

		' As with Tcor, a single TcoI subfolder receives all checked beam files, each
		' distinguished by its suffix.
		If _MainForm.CheckBox_MeshOutput_TcoI_Beam1.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TcoI_Beam2.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TcoI_Beam3.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TcoI_Beam4.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TcoI_Beam5.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TcoI_BeamAverage.Checked Then

			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TcoI)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TcoI()
		End If

		' The PG1 … PG4 and PG1+4 files all share the one TPG subfolder, distinguished by their
		' suffixes.
		If _MainForm.CheckBox_MeshOutput_TPG_PG1.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TPG_PG2.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TPG_PG3.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TPG_PG4.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_TPG_PG1P4.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TPG)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TPG()
		End If

		If _MainForm.CheckBox_MeshOutput_BeamLocation_Beam1.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_BeamLocation_Beam2.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_BeamLocation_Beam3.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_BeamLocation_Beam4.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TB)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TB()
		End If

		If _MainForm.CheckBox_MeshOutput_VSW_VSW1.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_VSW_VSW2.Checked _
		OrElse _MainForm.CheckBox_MeshOutput_VSW_VSW3.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_VSW)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_VSW()
		End If

		If _MainForm.CheckBox_HadcpOutput_TcoH.Checked Then
			rootPath = IO.Path.Combine(FileOutput.MeshOutputFolderPath, My.Resources.TEXT_EXTENTION_TcoH)
			If IO.Directory.Exists(rootPath) = False Then
				IO.Directory.CreateDirectory(rootPath)
			End If
			_outputFilePath = IO.Path.Combine(rootPath, FileOutput.OutputFileNameBase)
			OutputMeshData_TcoH()
		End If

	End Sub

	''' <summary>
	''' Writes only the TFLUX table, and the SSFLUX table when CheckBox_SSFlux is checked, into
	''' Pblc.BinFPath\&lt;name&gt;\Mesh, using the name from GetOutputFileName as both folder and
	''' base name. For BinFPath "bin" and name "A" the TFLUX file is bin\A\Mesh\A.&lt;TFLUX
	''' extension&gt;. That full path is returned.
	''' </summary>
	Public Shared Function OutputSingleTFLUXMeshData() As String
		Dim fileName = String.Empty
		Dim folderPath As String = String.Empty
		Dim mPath As String = String.Empty

		fileName = FileOutput.GetOutputFileName()

		folderPath = IO.Path.Combine(Pblc.BinFPath, fileName)

		mPath = IO.Path.Combine(folderPath, "Mesh")
		If IO.Directory.Exists(mPath) = False Then
			IO.Directory.CreateDirectory(mPath)
		End If
		_outputFilePath = Path.Combine(mPath, fileName)

		OutputMeshData_TFLUX()

		' The same Mesh folder and base path are rebuilt, so the SSFLUX file sits beside the TFLUX
		' file and differs only by its own extension.
		If cfgDischarge.CheckBox_SSFlux.Checked Then
			mPath = IO.Path.Combine(folderPath, "Mesh")
			If IO.Directory.Exists(mPath) = False Then
				IO.Directory.CreateDirectory(mPath)
			End If
			_outputFilePath = Path.Combine(mPath, fileName)
			OutputMeshData_SSFLUX()
		End If

		' The TFLUX writers leave _outputFilePath as they found it, so this string names the TFLUX
		' file just written.
		Return $"{_outputFilePath}.{My.Resources.TEXT_EXTENTION_TFLUX}"
	End Function

	''' <summary>
	''' Writes only the 28hou table under Pblc.BinFPath\&lt;name&gt;. The name comes once from
	''' GetOutputFileName and serves both as the folder name and as the base file name.
	''' </summary>
	Public Shared Function OutputSingleTFLUX28houData() As String
		Dim fileName = String.Empty
		Dim folderPath1 As String = String.Empty
		Dim folderPath2 As String = String.Empty

		fileName = FileOutput.GetOutputFileName()

		folderPath1 = IO.Path.Combine(Pblc.BinFPath, fileName)
		' The 28hou table goes into its own "28hou" subfolder. The returned path uses the
		' same "28hou" extension and section suffix as the writer.
		folderPath2 = IO.Path.Combine(folderPath1, "28hou")
		If IO.Directory.Exists(folderPath2) = False Then
			IO.Directory.CreateDirectory(folderPath2)
		End If
		_outputFilePath = Path.Combine(folderPath2, fileName)

		OutputMeshData_TFLUX_28hou()

		Return $"{_outputFilePath}.28hou"
	End Function
#End Region


#Region "Input File: HADCP"

	''' <summary>
	''' HADCP速度Vの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TcoH()

		'Get File Name and RawData
		Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoH
		Dim extention = My.Resources.TEXT_EXTENTION_TcoH
		' HADCP beam velocity matrix, flipped through ConvertVelocityData before writing like the
		' other velocity components.
		Dim val(,) As Single = FileOutput.GetHADCPBeamVelocityData()

		'Flip Matrix Verticaly
		val = FileOutput.ConvertVelocityData(val)

		WriteMeshDataFile(fileTypeText, extention, val)

	End Sub
#End Region

#Region "Input File: PD0 TB # "
	''' <summary>
	''' TBデータの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TB()
		'Beam1流速ベクトルデータ
		If _MainForm.CheckBox_MeshOutput_BeamLocation_Beam1.Checked Then
			' The beam numbers 1 to 4 are passed unchanged; they choose the header text, the
			' extension suffix and the GetVelocityData column.
			OutputMeshData_TB(1)
		End If
		'Beam2流速ベクトルデータ
		If _MainForm.CheckBox_MeshOutput_BeamLocation_Beam2.Checked Then
			OutputMeshData_TB(2)
		End If
		'Beam3流速ベクトルデータ
		If _MainForm.CheckBox_MeshOutput_BeamLocation_Beam3.Checked Then
			OutputMeshData_TB(3)
		End If
		'Beam4流速ベクトルデータ
		If _MainForm.CheckBox_MeshOutput_BeamLocation_Beam4.Checked Then
			OutputMeshData_TB(4)
		End If
	End Sub

	''' <summary>
	''' TBデータの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TB(ByVal beamNo As Integer)

		Dim fileTypeText = String.Empty

		Dim extention As String
		Dim val As Single(,)

		' Only 1 to 4 are handled; any other number leaves fileTypeText empty, and the header's
		' file-type line then has no value. The dispatcher above passes only 1 to 4.
		Select Case beamNo
			Case 1
				fileTypeText = My.Resources.TEXT_FILETYPE_TB1
			Case 2
				fileTypeText = My.Resources.TEXT_FILETYPE_TB2
			Case 3
				fileTypeText = My.Resources.TEXT_FILETYPE_TB3
			Case 4
				fileTypeText = My.Resources.TEXT_FILETYPE_TB4
		End Select

		' The extension is the TB resource followed by the beam digit; beam 3 gives "<TB
		' extension>3".
		extention = $"{My.Resources.TEXT_EXTENTION_TB}{beamNo}"

		' The TB matrix is written as returned, without the ConvertVelocityData step the TcoX and
		' TcoY routines apply.
		val = FileOutput.GetVelocityData(beamNo)

		WriteMeshDataFile(fileTypeText, extention, val)

		AddMainProgress()

	End Sub

	''' <summary>
	''' 機体基準座標X,Yデータの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TcoXandTcoY()

		'MachineShipCoordinate Vel_X 
		If _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoX.Checked Then
			' Each component is written only when its own box is checked, even though either box
			' alone brings control here.
			OutputMeshData_TcoX()
		End If

		'MachineShipCoordinate Vel_Y 
		If _MainForm.CheckBox_MeshOutput_MachineShipLocation_TcoY.Checked Then
			OutputMeshData_TcoY()
		End If

	End Sub

	''' <summary>
	''' 機体基準座標Xデータの出力.100615
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TcoX()
		Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoX
		Dim extention = My.Resources.TEXT_EXTENTION_TcoX

		Dim val(,) As Single = Nothing

		' Only Beam coordinates take Vel_X straight from finalData; Earth, Ship and every other
		' BeamMode value read column 1 through GetVelocityData. Either way the matrix is flipped
		' before writing.
		Select Case BeamMode
			Case PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Beam
				val = Pblc.finalData.Vel_X
			Case PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Earth, PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Ship
				val = FileOutput.GetVelocityData(1)
			Case Else
				val = FileOutput.GetVelocityData(1)
		End Select

		'Flip Matrix Verticaly
		val = FileOutput.ConvertVelocityData(val)

		WriteMeshDataFile(fileTypeText, extention, val)

		FileOutput.AddMainProgress()
	End Sub

	''' <summary>
	''' 機体基準座標Yデータの出力.100615
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TcoY()
		Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoY
		Dim extention = My.Resources.TEXT_EXTENTION_TcoY

		Dim val(,) As Single = Nothing

		' Same choice as for X, with Vel_Y for Beam coordinates and column 2 for all other modes.
		Select Case BeamMode
			Case PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Beam
				val = Pblc.finalData.Vel_Y
			Case PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Earth, PD0decord.Block0000_FixedReader.Enum_EXCoordinates.Ship
				val = FileOutput.GetVelocityData(2)
			Case Else
				val = FileOutput.GetVelocityData(2)
		End Select

		'Flip Matrix Verticaly
		val = FileOutput.ConvertVelocityData(val)

		WriteMeshDataFile(fileTypeText, extention, val)

		FileOutput.AddMainProgress()

	End Sub

#End Region

#Region "Input File: PD0 TcoV "

	''' <summary>
	''' 地球基準座標EとNデータの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TcoEandTcoN()

		'Earth vel.
		If _MainForm.CheckBox_MeshOutput_EarthLocation_TcoE.Checked Then
			' Each Earth component is written only when its own box is checked.
			OutputMeshData_TcoE()
		End If

		If _MainForm.CheckBox_MeshOutput_EarthLocation_TcoN.Checked Then
			OutputMeshData_TcoN()
		End If
	End Sub

	''' <summary>
	''' 地球基準座標Eデータの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TcoE()

		'Get File Name and RawData
		Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoE
		Dim extention = My.Resources.TEXT_EXTENTION_TcoE
		' The east component comes from ClassGetData and is flipped before writing.
		Dim val As Single(,) = ClassGetData.GetVelocityE()

		'Flip Matrix Verticaly
		val = FileOutput.ConvertVelocityData(val)

		WriteMeshDataFile(fileTypeText, extention, val)

		AddMainProgress()

	End Sub

	''' <summary>
	''' 地球基準座標Nデータの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TcoN()

		'Get File Name and RawData
		Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoN
		Dim extention = My.Resources.TEXT_EXTENTION_TcoN
		' The north component follows the same get, flip and write sequence as the east one.
		Dim val As Single(,) = ClassGetData.GetVelocityN()

		'Flip Matrix Verticaly
		val = FileOutput.ConvertVelocityData(val)

		WriteMeshDataFile(fileTypeText, extention, val)

		AddMainProgress()

	End Sub

	''' <summary>
	''' 垂直方向流速のデータ出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TcoZ()

		'Get File Name and RawData
		Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoZ
		Dim extention = My.Resources.TEXT_EXTENTION_TcoZ
		' The vertical component follows the same get, flip and write sequence.
		Dim val As Single(,) = ClassGetData.GetVelocityVertical()

		'Flip Matrix Verticaly
		val = FileOutput.ConvertVelocityData(val)

		WriteMeshDataFile(fileTypeText, extention, val)

		AddMainProgress()

	End Sub

	''' <summary>
	''' ADCP流速ベクトルの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TcoV()

		'Get File Name and RawData
		Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoV
		Dim extention = My.Resources.TEXT_EXTENTION_TcoV
		' The velocity magnitude follows the same get, flip and write sequence.
		Dim val As Single(,) = ClassGetData.GetVelocity()

		'Flip Matrix Verticaly
		val = FileOutput.ConvertVelocityData(val)

		WriteMeshDataFile(fileTypeText, extention, val)

		AddMainProgress()

	End Sub

	''' <summary>
	''' ADCP流向の出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TDir()

		'Get File Name and RawData
		Dim fileTypeText = My.Resources.TEXT_FILETYPE_TDir
		Dim extention = My.Resources.TEXT_EXTENTION_TDir
		' The flow direction matrix is written as returned, with no ConvertVelocityData step.
		Dim val As Single(,) = ClassGetData.GetRyukou()

		WriteMeshDataFile(fileTypeText, extention, val)

		AddMainProgress()

	End Sub

	''' <summary>
	''' VSWの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TSW()

		Dim fileTypeText = String.Empty
		Dim extention = My.Resources.TEXT_EXTENTION_TSW
		' The TSW matrix is written as returned, without a flip; only the header text depends on
		' the SW type.
		Dim val As Single(,) = ClassGetData.GetVelocitySW()

		' The first cfg4.SW_Type flag that is True decides the header text. If none is True,
		' fileTypeText stays empty. Types 1 to 3 produce the same text, built from the
		' EnsOrthogonal radio caption.
		Select Case True

#Region "case ens垂直断面の向きにより設定"

			Case cfg4.SW_Type1

				fileTypeText = $"{My.Resources.TEXT_FILETYPE_TSW},{_MainForm.RadioB_SW_EnsOrthogonal.Text}"

#End Region

#Region "case ens 垂直断面に対し流速ベクトルが15°以内(cos75)"

			Case cfg4.SW_Type2

				fileTypeText = $"{My.Resources.TEXT_FILETYPE_TSW},{_MainForm.RadioB_SW_EnsOrthogonal.Text}"

#End Region

#Region "Case 垂線方向(bottomtrackの流向に対し)"

			Case cfg4.SW_Type3

				fileTypeText = $"{My.Resources.TEXT_FILETYPE_TSW},{_MainForm.RadioB_SW_EnsOrthogonal.Text}"

#End Region

#Region "Case 指定方向"

			Case cfg4.SW_Type4
				' The manual angle is appended with "deg"; a value of 30 gives "<TSW
				' type>,<ManualFix caption>,30deg".
				fileTypeText = $"{My.Resources.TEXT_FILETYPE_TSW},{_MainForm.RadioButton_SW_ManualFix.Text},{_MainForm.NumericUpDown_SW_ManualFixed.Value}deg"
#End Region

#Region "Case 磁北"

			Case cfg4.SW_Type5
				fileTypeText = $"{My.Resources.TEXT_FILETYPE_TSW},{_MainForm.RadioButton_SW_Mag.Text}"

#End Region

		End Select

		WriteMeshDataFile(fileTypeText, extention, val)

		AddMainProgress()

	End Sub

	''' <summary>
	''' TErrの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TErr()

		Dim fileTypeText = My.Resources.TEXT_FILETYPE_TErr
		Dim extention = My.Resources.TEXT_EXTENTION_TErr
		' The error velocity matrix is flipped before writing, like the other velocity components.
		Dim val As Single(,) = ClassGetData.GetVelocityErr()

		'Flip Matrix Verticaly
		val = FileOutput.ConvertVelocityData(val)

		WriteMeshDataFile(fileTypeText, extention, val)

		AddMainProgress()

	End Sub
#End Region

#Region "Input File: PD0 Errata section "
	''' <summary>
	''' TABT計算値の出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TABT()

		Dim fileTypeText = String.Empty
		Dim extention = String.Empty

		fileTypeText = My.Resources.TEXT_FILETYPE_TABT
		extention = My.Resources.TEXT_EXTENTION_TABT


		' The TABT values come back as Double, so they go through the Double writer, which lays
		' out rows and cells differently from WriteMeshDataFile.
		Dim val(,) As Double = FileOutput.GetAbtDataFromLayerAve()

		WriteMeshDataFileByAbtFlux(fileTypeText, extention, val)

		AddMainProgress()

	End Sub

	''' <summary>
	''' The SSFLUX writer reads its own data from _mdlCalcDischarge, so no matrix is passed in; only
	''' the header text and extension are chosen here.
	''' </summary>
	Private Shared Sub OutputMeshData_SSFLUX()

		Dim fileTypeText = String.Empty
		Dim extention = String.Empty

		fileTypeText = My.Resources.TEXT_FILETYPE_TSSF
		extention = My.Resources.TEXT_EXTENTION_TSSF

		WriteMeshDataFileBySSFlux(fileTypeText, extention)

		AddMainProgress()

	End Sub


	''' <summary>
	''' TFLUXの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TFLUX()

		Dim fileTypeText = My.Resources.TEXT_FILETYPE_TFLUX
		Dim extention = My.Resources.TEXT_EXTENTION_TFLUX
		Dim val(,) As Single = Nothing


		' When water flux has been calculated, the row-labelled flux data from _mdlCalcDischarge
		' is used. If any of the four DrawFloatGraph buttons is checked, the depth-masked _28
		' writer runs; otherwise the plain flux writer runs. Without a calculation, the
		' GetWaterFlux matrix goes through the generic writer.
		If IsCalculatedWaterFlux Then
			If DrawFloatGraph.Button_28hou.Checked Or DrawFloatGraph.Button_kubun.Checked Or DrawFloatGraph.Button_kubun28ave.Checked Or DrawFloatGraph.Button_gaibu.Checked Then
				WriteMeshDataFileByTFlux_28(fileTypeText, extention)

			Else
				WriteMeshDataFileByTFlux(fileTypeText, extention)

			End If


		Else
			val = ClassGetData.GetWaterFlux()
			WriteMeshDataFile(fileTypeText, extention, val)

		End If

	End Sub

	''' <summary>
	''' 面積流速の出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TFLUX_28hou()
		Dim fileTypeText = My.Resources.TEXT_FILETYPE_TFLUX
		Dim extention = My.Resources.TEXT_EXTENTION_TFLUX

		' Both resources are passed on, but the file written carries the fixed "28hou" extension
		' chosen inside the writer.
		WriteYatyouData_28hou(fileTypeText, extention)
	End Sub

#End Region

#Region "Input File: PD0 Correlation Average "

	''' <summary>
	''' Correlation Average1 no dataの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_Tcor()

		' Each checked beam produces its own file named "<Tcor extension>_BeamN". Beam numbers map
		' to zero-based indices, so Beam1 reads index 0 and Beam4 reads index 3, and the average
		' has its own getter.
		Dim extention = My.Resources.TEXT_EXTENTION_Tcor
		Dim outputFileName = String.Empty
		Dim NoText = String.Empty
		Dim val(,) As Single = Nothing

		If _MainForm.CheckBox_MeshOutput_Tcor_Beam1.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_Tcor1
			val = FileOutput.GetCorrilationDataFromBeam(0)
			outputFileName = $"{extention}_Beam1"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_Tcor_Beam2.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_Tcor2
			val = FileOutput.GetCorrilationDataFromBeam(1)
			outputFileName = $"{extention}_Beam2"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_Tcor_Beam3.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_Tcor3
			val = FileOutput.GetCorrilationDataFromBeam(2)
			outputFileName = $"{extention}_Beam3"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_Tcor_Beam4.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_Tcor4
			val = FileOutput.GetCorrilationDataFromBeam(3)
			outputFileName = $"{extention}_Beam4"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_Tcor_BeamAverage.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcorAve
			val = FileOutput.GetCorrilationDataFromBeamAverage()
			outputFileName = $"{extention}_BeamAve"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

	End Sub
#End Region

#Region "Input File: PD0 echo intensity Average "

	''' <summary>
	''' Echo Intensity Average noデータの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TcoI()

		' Same per-beam pattern as Tcor: Beam1 to Beam4 read indices 0 to 3, the average has its
		' own getter, and each file gets a _BeamN or _BeamAve suffix.
		Dim extention = My.Resources.TEXT_EXTENTION_TcoI
		Dim outputFileName = String.Empty
		Dim NoText = String.Empty
		Dim val(,) As Single = Nothing

		If _MainForm.CheckBox_MeshOutput_TcoI_Beam1.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoI1
			val = FileOutput.GetEchoDataFromBeam(0)
			outputFileName = $"{extention}_Beam1"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_TcoI_Beam2.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoI2
			val = FileOutput.GetEchoDataFromBeam(1)
			outputFileName = $"{extention}_Beam2"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_TcoI_Beam3.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoI3
			val = FileOutput.GetEchoDataFromBeam(2)
			outputFileName = $"{extention}_Beam3"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_TcoI_Beam4.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoI4
			val = FileOutput.GetEchoDataFromBeam(3)
			outputFileName = $"{extention}_Beam4"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_TcoI_BeamAverage.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_TcoIAve
			val = FileOutput.GetEchoDataFromBeamAverage()
			outputFileName = $"{extention}_BeamAve"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

	End Sub

#End Region

#Region "Input File: PD0 Percent Good "

	''' <summary>
	''' Percent Good no dataの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_TPG()

		' PG1 to PG4 read beam indices 0 to 3. The PG1+4 option uses a separate combined getter
		' and writes to "<TPG extension>_PG1+4".
		Dim extention = My.Resources.TEXT_EXTENTION_TPG
		Dim outputFileName = String.Empty
		Dim NoText = String.Empty
		Dim val(,) As Single = Nothing

		If _MainForm.CheckBox_MeshOutput_TPG_PG1.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_TPG1
			val = FileOutput.GetPersentGoodDataFromBeam(0)
			outputFileName = $"{extention}_PG1"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_TPG_PG2.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_TPG2
			val = FileOutput.GetPersentGoodDataFromBeam(1)
			outputFileName = $"{extention}_PG2"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_TPG_PG3.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_TPG3
			val = FileOutput.GetPersentGoodDataFromBeam(2)
			outputFileName = $"{extention}_PG3"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_TPG_PG4.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_TPG4
			val = FileOutput.GetPersentGoodDataFromBeam(3)
			outputFileName = $"{extention}_PG4"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_TPG_PG1P4.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_TPG1P4
			val = FileOutput.GetPersentGoodDataFromBeam1Plus4()
			outputFileName = $"{extention}_PG1+4"
			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

	End Sub
#End Region

#Region "Add Data: VSW"

	''' <summary>
	''' VSW1 noデータの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub OutputMeshData_VSW()

		Dim extention = String.Empty
		Dim outputFileName = String.Empty

		Dim val(,) As Single = Nothing

		' Each checked VSW option writes its own file whose extension is the VSW resource followed
		' by 1, 2 or 3.
		If _MainForm.CheckBox_MeshOutput_VSW_VSW1.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_VSW1
			val = ClassGetData.GetStreamWise1()
			outputFileName = $"{My.Resources.TEXT_EXTENTION_VSW}1"

			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_VSW_VSW2.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_VSW2
			val = ClassGetData.GetStreamWise2()
			outputFileName = $"{My.Resources.TEXT_EXTENTION_VSW}2"

			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

		If _MainForm.CheckBox_MeshOutput_VSW_VSW3.Checked Then
			Dim fileTypeText = My.Resources.TEXT_FILETYPE_VSW3
			val = ClassGetData.GetStreamWise3()
			outputFileName = $"{My.Resources.TEXT_EXTENTION_VSW}3"

			WriteMeshDataFile(fileTypeText, outputFileName, val)
			AddMainProgress()
		End If

	End Sub

#End Region

#Region "グローバル関数"
	''' <summary>
	''' The pressure column as the Sensor export writes it: the pressure depth is held in mm, but
	''' in text mode GetPressure hands back BT_Ave (cm) for a file not of the pressure-sensor method.
	''' </summary>
	Private Shared Function ConvertUnit_Pressure(prs As Single()) As Single()
		' The test is reference identity: only when GetPressure returned the very array object
		' held in finalData.BT_Ave is the depth conversion applied. An array with the same values
		' but a different identity goes through the pressure conversion. ConvertAll returns a new
		' array, so the source array is not altered.
		If prs Is finalData.BT_Ave Then Return Array.ConvertAll(prs, AddressOf ConvertUnit_DepthRange)
		Return Array.ConvertAll(prs, AddressOf ConvertUnit_SurfacePressure)
	End Function

	''' <summary>
	''' ファイルに出力するときにConvert処理をかけた中身を渡す
	''' </summary>
	''' <param name="fileTypeText"></param>
	''' <param name="extention"></param>
	''' <param name="val"></param>
	''' <remarks></remarks>
	Private Shared Sub WriteMeshDataFile(fileTypeText As String, extention As String, val(,) As Single)
		' Builds the whole file in memory: header, "$Data", a heading row of cell depths, then one
		' row per ensemble. Each row holds RealEns, clock, distance, latitude, longitude, bottom
		' depth, pressure, and the cell values from index 1 upward. Nothing is written until every
		' row is built.
		Dim sb As New System.Text.StringBuilder()
		sb.AppendLine(WrightHeaderText(fileTypeText))

		' This is the last row index, not the row count; a matrix of 100 rows gives 99, and the
		' loops below run through it inclusively.
		Dim numberOfEns As Integer = val.GetLength(0) - 1

		Dim depthRange As Single() = ClassGetData.GetCellRange()
		Dim cells As Integer = depthRange.GetLength(0)

		''''出力!!
		sb.AppendLine("$Data")
		sb.Append(My.Resources.TEXT_FORMAT_HEADER_MESHDATA)
		' Cell index 0 is skipped both here and in every data row. With 31 cell depths the heading
		' lists depths 1 to 30, and each row writes columns 1 to 30, so headings and values line
		' up.
		For i = 1 To cells - 1
			sb.AppendFormat(",{0}", depthRange(i))
		Next
		sb.AppendFormat("{0}", Environment.NewLine)

		Dim esCalday As Single() = Nothing 'コア深度の時の時間軸データ.
		Dim valRealEns As Integer()
		Dim valLat As Double(), valLon As Double()
		Dim valAdcptime As Date()
		Dim valBtAve As Single()
		Dim valPrs As Single()
		Dim ensNo = 0
		Dim ensNo2 = 0
		Dim strLat = String.Empty
		Dim strLog = String.Empty

		' For fixed-point data the distance column is a fresh zero array of TotalEnsNum entries.
		' Otherwise the tracking-source radio chooses the cumulative distance series; if no source
		' radio is checked, esCalday stays Nothing.
		If IsTeiten Then
			ReDim esCalday(TotalEnsNum - 1)
		Else
			If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
				esCalday = ClassGetData.GetSigmaBTDistance()
				' Short series are padded with zeros up to index TotalEnsNum. With TotalEnsNum 50
				' and an upper bound of 47, indices 48 to 50 are added as 0, so reading index i
				' never runs past the end.
				If UBound(esCalday) < Pblc.TotalEnsNum Then
					ReDim Preserve esCalday(TotalEnsNum)
				End If

			ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
				esCalday = ClassGetData.GetSigmaGGADistance()
				If UBound(esCalday) < Pblc.TotalEnsNum Then
					ReDim Preserve esCalday(TotalEnsNum)
				End If

			ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
				esCalday = ClassGetData.GetSigmaInGGADistance()
				If UBound(esCalday) < Pblc.TotalEnsNum Then
					ReDim Preserve esCalday(TotalEnsNum)
				End If
			ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
				esCalday = ClassGetData.GetSigmaVTGDistance()
				If UBound(esCalday) < Pblc.TotalEnsNum Then
					ReDim Preserve esCalday(TotalEnsNum)
				End If
			End If
		End If
		' Bottom depth comes from finalData.BT_Ave through the depth unit conversion. Pressure
		' comes from GetPressure through ConvertUnit_Pressure, which handles the case where that
		' call hands back BT_Ave itself.
		valRealEns = finalData.RealEns 'Real Ens
		valLat = GetLatitude2() 'Latitude
		valLon = GetLongitude2() 'Longitude
		valAdcptime = ClassGetData.GetADCPClock()  'Clock
		valBtAve = finalData.BT_Ave
		valBtAve = Array.ConvertAll(valBtAve, AddressOf ConvertUnit_DepthRange)
		valPrs = ConvertUnit_Pressure(ClassGetData.GetPressure()) '2022/09/15追加 
		ensNo = 0
		ensNo2 = 0
		strLat = String.Empty
		strLog = String.Empty

		'Flip Matrix Vertical
		If _MainForm.CheckBox_LRReverse.Checked = False Then
			For i = 0 To numberOfEns

				' GetNonAveEnsNum sets ensNo2 from the row index. ensNo2 then indexes RealEns,
				' latitude, longitude and bottom depth, while clock, distance and pressure are
				' indexed by the row index itself.
				GetNonAveEnsNum(i, ensNo2, ensNo)
				FileOutput.ConvertLatLogData(valLat(ensNo2), valLon(ensNo2), strLat, strLog)


				'UTC
				sb.AppendFormat("{0}", valRealEns(ensNo2)) 'Realens
				sb.AppendFormat(",{0:yyyy/MM/dd HH:mm:ss.ff}", valAdcptime(i)) '16.3
				sb.AppendFormat(",{0}", esCalday(i))
				sb.AppendFormat(",{0}", strLat)
				sb.AppendFormat(",{0}", strLog)
				sb.AppendFormat(",{0}", valBtAve(ensNo2))
				sb.AppendFormat(",{0}", valPrs(i))
				For j = 1 To cells - 1
					' When TotalEnsNum is below the row count, cell values are read at the ensNo2
					' row; otherwise at the row index. With TotalEnsNum 40 and a last row index of
					' 99, rows are read at ensNo2.
					If TotalEnsNum < numberOfEns Then  '平均していなければ
						sb.AppendFormat(",{0}", val(ensNo2, j))
					Else
						sb.AppendFormat(",{0}", val(i, j))
					End If
				Next
				sb.AppendFormat("{0}", Environment.NewLine)
			Next
		Else
			For i = numberOfEns To 0 Step -1

				GetNonAveEnsNum(i, ensNo2, ensNo)
				FileOutput.ConvertLatLogData(valLat(ensNo2), valLon(ensNo2), strLat, strLog)

				' Distance measured back from the last ensemble: a final value of 120.0 and a row
				' value of 20.5 give 99.5.
				Dim val0 As Single = esCalday(TotalEnsNum - 1) - esCalday(i)

				'UTC
				sb.AppendFormat("{0}", valRealEns(ensNo2)) 'Realens
				sb.AppendFormat(",{0:yyyy/MM/dd HH:mm:ss.ff}", valAdcptime(i)) '16.3
				sb.AppendFormat(",{0}", val0)
				sb.AppendFormat(",{0}", strLat)
				sb.AppendFormat(",{0}", strLog)
				sb.AppendFormat(",{0}", valBtAve(ensNo2))
				sb.AppendFormat(",{0}", valPrs(i))
				For j = 1 To cells - 1
					If TotalEnsNum < numberOfEns Then  '平均していなければ
						sb.AppendFormat(",{0}", val(ensNo2, j))
					Else
						sb.AppendFormat(",{0}", val(i, j))
					End If
				Next
				sb.AppendFormat("{0}", Environment.NewLine)
			Next
		End If

		'ファイルに出力!!
		Dim tmpStr = String.Format("{0}.{1}", _outputFilePath, extention)
		WriteDataFile(sb, tmpStr)

	End Sub

	''' <summary>
	''' Double-valued variant. It writes TotalEnsNum rows in forward order only, takes bottom depth
	''' from GetBtAve indexed by row, and does not pad the distance series. The heading lists depths
	''' 1 to NumberCell, while each row writes cells 0 to NumberCell-1, so heading k sits above
	''' column k-1.
	''' </summary>
	Private Shared Sub WriteMeshDataFileByAbtFlux(fileTypeText As String, extention As String, val(,) As Double)
		Dim sb As New System.Text.StringBuilder()
		sb.AppendLine(WrightHeaderText(fileTypeText))

		Dim numberOfEns As Integer = TotalEnsNum
		Dim numberOfCells = finalData.NumberCell

		Dim depthRange As Single() = ClassGetData.GetCellRange()

		''''出力!!
		sb.AppendLine("$Data")
		sb.Append(My.Resources.TEXT_FORMAT_HEADER_MESHDATA)
		For i = 1 To numberOfCells
			sb.AppendFormat(",{0}", depthRange(i))
		Next
		sb.AppendFormat("{0}", Environment.NewLine)

		Dim esCalday As Single() = Nothing 'コア深度の時の時間軸データ.
		Dim valRealEns As Integer()
		Dim valLat As Double(), valLon As Double()
		Dim valAdcptime As Date()
		Dim valBtAve As Single()
		Dim valPrs As Single()
		Dim ensNo = 0
		Dim ensNo2 = 0
		Dim strLat = String.Empty
		Dim strLog = String.Empty

		If IsTeiten Then
			ReDim esCalday(TotalEnsNum - 1)
		Else
			If _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then
				esCalday = ClassGetData.GetSigmaBTDistance()
			ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then
				esCalday = ClassGetData.GetSigmaGGADistance()
			ElseIf _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then
				esCalday = ClassGetData.GetSigmaInGGADistance()
			ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then
				esCalday = ClassGetData.GetSigmaVTGDistance()
			End If
		End If
		valRealEns = finalData.RealEns 'Real Ens
		valLat = GetLatitude2() 'Latitude
		valLon = GetLongitude2() 'Longitude
		valAdcptime = ClassGetData.GetADCPClock()  'Clock
		valBtAve = ClassGetData.GetBtAve() 'depth
		valBtAve = Array.ConvertAll(valBtAve, AddressOf ConvertUnit_DepthRange)
		valPrs = ConvertUnit_Pressure(ClassGetData.GetPressure()) '2022/09/15追加 
		ensNo = 0
		ensNo2 = 0
		strLat = String.Empty
		strLog = String.Empty

		'Flip Matrix Vertical
		For i = 0 To numberOfEns - 1

			GetNonAveEnsNum(i, ensNo2, ensNo)
			FileOutput.ConvertLatLogData(valLat(ensNo2), valLon(ensNo2), strLat, strLog)


			'UTC
			sb.AppendFormat("{0}", valRealEns(ensNo2)) 'Realens
			sb.AppendFormat(",{0:yyyy/MM/dd HH:mm:ss.ff}", valAdcptime(i)) '16.3
			sb.AppendFormat(",{0}", esCalday(i))
			sb.AppendFormat(",{0}", strLat)
			sb.AppendFormat(",{0}", strLog)
			sb.AppendFormat(",{0}", valBtAve(i))
			sb.AppendFormat(",{0}", valPrs(i))
			For j = 0 To numberOfCells - 1
				sb.AppendFormat(",{0}", val(i, j))
			Next
			sb.AppendFormat("{0}", Environment.NewLine)
		Next

		'ファイルに出力!!
		Dim tmpStr = String.Format("{0}.{1}", _outputFilePath, extention)
		WriteDataFile(sb, tmpStr)

	End Sub

	''' <summary>
	''' Writes the calculated discharge per row. Slot 0 of the Object(,,) data holds a row label and
	''' slot 1 the value. The header comes from the text-mode builder when CheckBox_TextModeSelect
	''' is checked, otherwise from the flux header.
	''' </summary>
	Private Shared Sub WriteMeshDataFileByTFlux(fileTypeText As String, extention As String)

		Dim sb As New System.Text.StringBuilder()
		If _MainForm.CheckBox_TextModeSelect.Checked Then
			sb.AppendLine(WrightHeaderTextFromTextMode(fileTypeText))
		Else
			sb.AppendLine(WrightHeaderText_Flux(fileTypeText))
		End If


		Dim val As Object(,,) = _mdlCalcDischarge.GetWaterFlux2Data()
		Dim numberOfEns As Integer = val.GetLength(0)
		Dim cells As Integer = val.GetLength(1)
		Dim y As Single = 0
		' wDepth(j,1) and wDepth(j,2) are read as the two depth bounds of cell j.
		Dim wDepth(,) As Single = _mdlCalcDischarge.GetWaterDepthData()

		''''出力!!
		sb.AppendLine("$Data")
		sb.Append(My.Resources.TEXT_FORMAT_HEADER_MESHDATA)
		For i = 1 To cells - 1

			' The first cell's heading is its first bound, and later cells show the midpoint of
			' their bounds. Bounds 0.50 and 0.80 give 0.65, printed with two decimals.
			If i = 1 Then
				y = wDepth(i, 1)
			Else
				y = (wDepth(i, 1) + wDepth(i, 2)) / 2
			End If

			sb.AppendFormat(",{0:0.00}", y)
		Next
		sb.AppendFormat("{0}", Environment.NewLine)

		' The distance series is indexed by row, not by ensemble, so it must have one entry per
		' flux row, including bank rows.
		Dim aCalday As Single() = _mdlCalcDischarge.ΣDistance2 'コア深度の時の時間軸データ.
		Dim valRealEns As Integer() = finalData.RealEns  'Real Ens
		Dim valLat As Double() = GetLatitude2() 'Latitude
		Dim valLon As Double() = GetLongitude2() 'Longitude
		Dim valAdcptime As Date() = ClassGetData.GetADCPClock() 'Clock
		Dim valBtAve As Single() = _mdlCalcDischarge.GetBottomData() 'BtAveDepth data 
		valBtAve = Array.ConvertAll(valBtAve, AddressOf ConvertUnit_DepthRange)
		Dim valPrs() As Single = ConvertUnit_Pressure(ClassGetData.GetPressure()) '2022/09/15追加 
		Dim ensNo = 0
		Dim ensNo2 = 0
		Dim realEns = 0
		Dim dAveProgress As Single = 0
		Dim dDegLat As String = String.Empty
		Dim dDegLng As String = String.Empty
		Dim ensProgress = 0
		Dim tmpDateTime = String.Empty
		Dim isLeftOrRight As Boolean = False
		Dim ensfrom As Integer
		Dim ensto As Integer
		Dim ensstep As Integer


		' from, to and step are set so that a single loop covers both directions; reversing visits
		' row numberOfEns-1 first.
		If _MainForm.CheckBox_LRReverse.Checked = False Then
			ensfrom = 0
			ensto = numberOfEns - 1
			ensstep = 1
		Else
			ensfrom = numberOfEns - 1
			ensto = 0
			ensstep = -1
		End If

		' Any exception in the loop or in the write leaves the file unwritten and is passed
		' on to the caller.
		Try
			'Flip Matrix Vertical
			For i = ensfrom To ensto Step ensstep
				isLeftOrRight = False
				Dim tmpKen As String = String.Empty

				' If the label slot of any cell reads "left" or "right", in any letter case, the
				' row is a bank row. Bank rows get 9999 for the ensemble number and pressure, an
				' empty time, coordinates converted from 0,0, and do not advance ensProgress.
				For j = 0 To cells - 1
					If Not String.IsNullOrWhiteSpace(val(i, j, 0)) Then
						tmpKen = val(i, j, 0).ToString.ToLower

						If tmpKen = "left" Then

							isLeftOrRight = True

							Exit For

						ElseIf tmpKen = "right" Then
							isLeftOrRight = True

							Exit For

						End If
					End If
				Next

				If _MainForm.CheckBox_LRReverse.Checked = False Then
					dAveProgress = aCalday(i)
					If isLeftOrRight = False Then
						GetNonAveEnsNum(ensProgress, ensNo2, ensNo)
						realEns = valRealEns(ensNo2)
						tmpDateTime = String.Format("{0:yyyy/MM/dd HH:mm:ss.ff}", valAdcptime(ensProgress))
						y = valPrs(ensProgress)
						' Without GGA data the coordinates are converted from 0,0 instead of being
						' read from the latitude and longitude arrays.
						If HasGGAsomething = True Then
							FileOutput.ConvertLatLogData(valLat(ensNo2), valLon(ensNo2), dDegLat, dDegLng)
						Else
							FileOutput.ConvertLatLogData(0, 0, dDegLat, dDegLng)

						End If
						' ensProgress stops at TotalEnsNum-1. With TotalEnsNum 50, any measured
						' rows after the fiftieth reuse ensemble 49's clock, pressure and
						' position.
						If ensProgress < (TotalEnsNum - 1) Then
							ensProgress += 1
						End If

					Else
						realEns = 9999
						tmpDateTime = String.Empty
						y = 9999
						FileOutput.ConvertLatLogData(0, 0, dDegLat, dDegLng)
					End If

				Else
					' Reversed rows read each per-ensemble array from its end: with an upper bound
					' of 99 and ensProgress 3, clock and pressure come from index 96.
					dAveProgress = aCalday.Last - aCalday(i)
					If isLeftOrRight = False Then
						GetNonAveEnsNum(ensProgress, ensNo2, ensNo)
						realEns = valRealEns(UBound(valRealEns) - Math.Abs(ensNo2))
						tmpDateTime = String.Format("{0:yyyy/MM/dd HH:mm:ss.ff}", valAdcptime(UBound(valAdcptime) - ensProgress))

						y = valPrs(UBound(valPrs) - ensProgress)

						If HasGGAsomething = True Then
							FileOutput.ConvertLatLogData(valLat(UBound(valRealEns) - Math.Abs(ensNo2)), valLon(UBound(valRealEns) - Math.Abs(ensNo2)), dDegLat, dDegLng)
						Else
							FileOutput.ConvertLatLogData(0, 0, dDegLat, dDegLng)
						End If


						If ensProgress < (TotalEnsNum - 1) Then
							ensProgress += 1
						End If
					Else
						realEns = 9999
						tmpDateTime = String.Empty
						y = 9999
						FileOutput.ConvertLatLogData(0, 0, dDegLat, dDegLng)
					End If

				End If

				sb.AppendFormat("{0}", realEns)
				sb.AppendFormat(",{0}", tmpDateTime)
				sb.AppendFormat(",{0}", dAveProgress)
				sb.AppendFormat(",{0}", dDegLat)
				sb.AppendFormat(",{0}", dDegLng)
				sb.AppendFormat(",{0}", valBtAve(i))
				sb.AppendFormat(",{0}", y)
				For j = 1 To cells - 1

					' An empty value slot is written as 0. Any other value is parsed as Single,
					' and a value that cannot be parsed raises an exception out of the loop.
					If String.IsNullOrWhiteSpace(val(i, j, 1)) Then
						sb.AppendFormat(",{0}", 0.0F)
					Else
						sb.AppendFormat(",{0}", Single.Parse(val(i, j, 1)))
					End If
				Next
				sb.AppendFormat("{0}", Environment.NewLine)
			Next

			' ''ファイルに出力!!
			Dim tmpStr = String.Format("{0}.{1}", _outputFilePath, extention)
			WriteDataFile(sb, tmpStr)


		Catch
			Throw
		End Try

	End Sub

	''' <summary>
	''' Builds the 28hou file. A two-line summary taken from DataGridView_CalcResult comes first,
	''' then TEXT_FORMAT_HEADER_28hou, then one line per recalcDanmen28 entry. Odd entries also
	''' carry velocities, areas, spacings and discharge computed from their neighbours. The file
	''' name is the shared base path plus a section suffix and the extension "28hou".
	''' </summary>
	Private Shared Sub WriteYatyouData_28hou(fileTypeText As String, extention As String)

		Dim sb As New System.Text.StringBuilder()
		If _MainForm.CheckBox_TextModeSelect.Checked Then
			sb.AppendLine(WrightHeaderTextFromTextMode(fileTypeText))
		Else
			sb.AppendLine(WrightHeaderText_Flux(fileTypeText))
		End If


		Dim val As Object(,,) = _mdlCalcDischarge.GetWaterFlux2Data()
		Dim numberOfEns As Integer = val.GetLength(0)
		Dim cells As Integer = val.GetLength(1)
		Dim wDepth(,) As Single = _mdlCalcDischarge.GetWaterDepthData()
		Dim blkSum As Decimal

		''''出力!!
		sb.AppendLine("$Data")


		' Only an IOException from the summary block is absorbed, and then the summary is left
		' incomplete; any other exception leaves this method.
		Try
			Dim dgv = cfgDischarge.DataGridView_CalcResult  '再計算した値のテーブルから取り出し
			Dim lCol As Integer = dgv.ColumnCount - 1
			Dim lRow As Integer = dgv.RowCount - 1
			Dim sb2 As New System.Text.StringBuilder()
			Dim tmp As String = String.Empty
			Dim countId As Integer = 0
			Dim countId2 As Integer = 0

			'ヘッダー
			For i As Integer = 0 To lCol Step 2
				For j As Integer = 0 To lRow
					countId += 1
					If Not {1, 2, 8, 9, 10, 11, 12, 13, 14, 17, 18}.Contains(countId) Then
						tmp = CType(dgv.Rows(j).Cells(i).Value, String)
						If tmp IsNot Nothing Then
							' Only the text after the first space is kept, so "Q 12" gives "12". A
							' label with no space has no second part and raises an index error,
							' which the IOException handler does not catch. Empty cells are
							' skipped without a comma.
							sb2.AppendFormat("{0},", tmp.Split(" "c)(1))
						End If
					End If
				Next
			Next


			' Removes the trailing comma left by the last label.
			If sb2.Length <> 0 Then
				sb2.Remove(sb2.Length - 1, 1)
			End If

			sb2.AppendLine(String.Empty)

			For i As Integer = 0 To lCol Step 2
				For j As Integer = 0 To lRow
					countId2 += 1
					' A second counter walks the same order as the first, so each value lands
					' under its label. Values are written even when empty.
					If Not {1, 2, 8, 9, 10, 11, 12, 13, 14, 17, 18}.Contains(countId2) Then
						sb2.AppendFormat("{0},", dgv.Rows(j).Cells(i + 1).Value)
					End If
				Next
			Next

			If sb2.Length <> 0 Then
				sb2.Remove(sb2.Length - 1, 1)
			End If

			sb.Append(sb2)
			sb.AppendFormat("{0}", Environment.NewLine)
			sb.AppendFormat("{0}", Environment.NewLine)


		Catch ex As IO.IOException
		End Try


		sb.Append(My.Resources.TEXT_FORMAT_HEADER_28hou)
		sb.AppendFormat("{0}", Environment.NewLine)

		' xNo counts the odd rows only, so i = 1 uses flux block 1 and i = 3 uses block 2.
		Dim xNo As Integer = 0
		For i As Integer = 0 To UBound(_mdlCalcDischarge.recalcDanmen28)
			sb.AppendFormat("{0}", (i + 1))
			sb.AppendFormat(",{0}", Format(Single.Parse(_mdlCalcDischarge.Xkyori_28(i)), "0.0"))
			' The area is divided by 100 and rounded to three decimals; 1234 gives 12.34.
			sb.AppendFormat(",{0}", Math.Round(Single.Parse(_mdlCalcDischarge.recalcDanmen28(i)) / 100, 3))

			' Odd rows read their neighbours at i-1 and i+1 in both recalcDanmen28 and Xkyori_28,
			' so an odd index needs a following entry.
			If i Mod 2 = 1 Then

				xNo += 1

				' waterFlux3(xNo, k, 0) and (xNo, k, 1) are written as pairs for k = 0, 2, 1. A
				' 9999 in either slot writes 9999 for the second value; otherwise the second value
				' is divided by 100.
				sb.AppendFormat(",{0}", Math.Round(Single.Parse(_mdlCalcDischarge.waterFlux3(xNo, 0, 0)), 2))

				If _mdlCalcDischarge.waterFlux3(xNo, 0, 1) = 9999 Or _mdlCalcDischarge.waterFlux3(xNo, 0, 0) = 9999 Then
					sb.AppendFormat(",{0}", 9999)
				Else
					sb.AppendFormat(",{0}", Math.Round(Single.Parse(_mdlCalcDischarge.waterFlux3(xNo, 0, 1) / 100), 2))
				End If


				sb.AppendFormat(",{0}", Math.Round(Single.Parse(_mdlCalcDischarge.waterFlux3(xNo, 2, 0)), 2))


				If _mdlCalcDischarge.waterFlux3(xNo, 2, 1) = 9999 Or _mdlCalcDischarge.waterFlux3(xNo, 2, 0) = 9999 Then
					sb.AppendFormat(",{0}", 9999)
				Else
					sb.AppendFormat(",{0}", Math.Round(Single.Parse(_mdlCalcDischarge.waterFlux3(xNo, 2, 1) / 100), 2))
				End If

				sb.AppendFormat(",{0}", Math.Round(Single.Parse(_mdlCalcDischarge.waterFlux3(xNo, 1, 0)), 2))

				If _mdlCalcDischarge.waterFlux3(xNo, 1, 1) = 9999 Or _mdlCalcDischarge.waterFlux3(xNo, 1, 0) = 9999 Then
					sb.AppendFormat(",{0}", 9999)
				Else
					sb.AppendFormat(",{0}", Math.Round(Single.Parse(_mdlCalcDischarge.waterFlux3(xNo, 1, 1) / 100), 2))
				End If

				Dim D As Decimal

				' When slot 2 is present, D is its second value divided by 100, or 9999 if that
				' value is 9999. Otherwise D comes from slots 0 and 1: both 9999 gives 9999, one
				' present gives that value / 100, and both present give their mean. For example,
				' 120 and 80 give (200 / 100) / 2 = 1.0.
				If _mdlCalcDischarge.waterFlux3(xNo, 2, 0) <> 9999 Then

					If _mdlCalcDischarge.waterFlux3(xNo, 2, 1) = 9999 Then
						D = 9999
					Else
						D = _mdlCalcDischarge.waterFlux3(xNo, 2, 1) / 100
					End If

				Else '0.2 or 0.8が空白の時
					If _mdlCalcDischarge.waterFlux3(xNo, 0, 1) = 9999 And _mdlCalcDischarge.waterFlux3(xNo, 1, 1) = 9999 Then
						'両点が9999の場合
						D = 9999
					ElseIf _mdlCalcDischarge.waterFlux3(xNo, 0, 1) = 9999 And _mdlCalcDischarge.waterFlux3(xNo, 1, 1) <> 9999 Then

						D = _mdlCalcDischarge.waterFlux3(xNo, 1, 1) / 100
					ElseIf _mdlCalcDischarge.waterFlux3(xNo, 0, 1) <> 9999 And _mdlCalcDischarge.waterFlux3(xNo, 1, 1) = 9999 Then
						D = _mdlCalcDischarge.waterFlux3(xNo, 0, 1) / 100
					Else
						D = ((_mdlCalcDischarge.waterFlux3(xNo, 0, 1) + _mdlCalcDischarge.waterFlux3(xNo, 1, 1)) / 100) / 2
					End If
				End If

				sb.AppendFormat(",{0}", Math.Round(D, 2))

				' Each side area is the mean of two neighbouring section values divided by 100;
				' values 300 and 500 give 800 / 100 / 2 = 4.00.
				Dim Z1 As Decimal = (_mdlCalcDischarge.recalcDanmen28(i) + _mdlCalcDischarge.recalcDanmen28(i - 1)) / 100 / 2 'Xn-1とXn+1の面積2個分
				Z1 = Math.Round(Z1, 2)
				Dim Z2 As Decimal = (_mdlCalcDischarge.recalcDanmen28(i + 1) + _mdlCalcDischarge.recalcDanmen28(i)) / 100 / 2 'Xn-1とXn+1の面積2個分
				Z2 = Math.Round(Z2, 2)

				sb.AppendFormat(",{0}", Z1)
				sb.AppendFormat(",{0}", Z2)

				' Spacings are the differences between neighbouring Xkyori_28 positions on either
				' side of the current point.
				Dim kan1 As Decimal = _mdlCalcDischarge.Xkyori_28(i) - _mdlCalcDischarge.Xkyori_28(i - 1)
				Dim kan2 As Decimal = _mdlCalcDischarge.Xkyori_28(i + 1) - _mdlCalcDischarge.Xkyori_28(i)

				sb.AppendFormat(",{0}", Math.Round(kan1, 2))
				sb.AppendFormat(",{0}", Math.Round(kan2, 2))

				' Area times spacing on each side, their sum m2a, and F = round(m2a) × round(D).
				' Z1 4.00 and spacing 2.5 give 10, Z2 3.00 and spacing 2 give 6, so m2a is 16, and
				' with D 1.00, F is 16.00. A D of 9999 enters F unchanged as a factor.
				Dim ka1 As Decimal = Z1 * kan1
				Dim ka2 As Decimal = Z2 * kan2

				sb.AppendFormat(",{0}", Math.Round(ka1, 2))
				sb.AppendFormat(",{0}", Math.Round(ka2, 2))

				Dim m2a As Decimal = ka1 + ka2
				sb.AppendFormat(",{0}", Math.Round(m2a, 2))

				Dim F As Decimal = Math.Round(m2a, 2) * Math.Round(D, 2)
				sb.AppendFormat(",{0}", Math.Round(F, 2))
				blkSum += F

				Dim part2 As Decimal
				part2 += m2a

			End If

			sb.AppendFormat("{0}", Environment.NewLine)
		Next

		Dim SecName As String
		Dim CalcName As String '算出モード名
		CalcName = "28hou"
		Dim tmpKind As String = ""
		' The velocity-component radio sets the prefix of the suffix; if neither is checked the
		' prefix is empty.
		If DrawFloatGraph.Radio_Zetai.Checked Then
			tmpKind = My.Resources.TEXT_VelSeibun_Zettai
		ElseIf DrawFloatGraph.Radio_Tyokou.Checked Then
			tmpKind = My.Resources.TEXT_VelSeibun_Tyokko
		End If
		' The suffix is appended to the shared _outputFilePath itself, so it stays in place until
		' an entry method assigns the path again. If none of the three buttons is checked, no
		' suffix is added.
		If DrawFloatGraph.Button_kubun.Checked = True Then

			SecName = tmpKind + "_c"  '18/06/05 当日修正
			_outputFilePath += SecName
		ElseIf DrawFloatGraph.Button_kubun28ave.Checked = True Then

			SecName = tmpKind + "_d"
			_outputFilePath += SecName
		ElseIf DrawFloatGraph.Button_gaibu.Checked = True Then

			SecName = tmpKind + "_e"
			_outputFilePath += SecName
		End If


		'ファイルに出力!!
		Dim tmpStr = String.Format("{0}.{1}", _outputFilePath, CalcName)
		WriteDataFile(sb, tmpStr)

	End Sub
	''' <summary>
	''' 流量データの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub WriteMeshDataFileByTFlux_28(fileTypeText As String, extention As String)

		Dim sb As New System.Text.StringBuilder()
		If _MainForm.CheckBox_TextModeSelect.Checked Then
			sb.AppendLine(WrightHeaderTextFromTextMode(fileTypeText))
		Else
			sb.AppendLine(WrightHeaderText_Flux(fileTypeText))
		End If

		Dim val As Object(,,) = _mdlCalcDischarge.GetWaterFlux2Data()
		Dim numberOfEns As Integer = val.GetLength(0)
		Dim cells As Integer = val.GetLength(1)
		Dim y As Single = 0
		Dim wDepth(,) As Single = _mdlCalcDischarge.GetWaterDepthData()

		''''出力!!
		sb.AppendLine("$Data")
		sb.Append(My.Resources.TEXT_FORMAT_HEADER_MESHDATA)
		For i = 1 To cells - 1

			If i = 1 Then
				y = wDepth(i, 1)
			Else
				y = (wDepth(i, 1) + wDepth(i, 2)) / 2
			End If

			sb.AppendFormat(",{0:0.00}", y)
		Next
		sb.AppendFormat("{0}", Environment.NewLine)

		Dim aCalday As Single() = _mdlCalcDischarge.ΣDistance2 'コア深度の時の時間軸データ.
		Dim valRealEns As Integer() = finalData.RealEns  'Real Ens
		Dim valLat As Double() = GetLatitude2() 'Latitude
		Dim valLon As Double() = GetLongitude2() 'Longitude
		Dim valAdcptime As Date() = finalData.ADCPClock  'Clock
		Dim valBtAve As Single() = _mdlCalcDischarge.GetBottomData() 'BtAveDepth data 
		valBtAve = Array.ConvertAll(valBtAve, AddressOf ConvertUnit_DepthRange)
		Dim valPrs() As Single = ConvertUnit_Pressure(ClassGetData.GetPressure_TEXTout()) '2022/09/15追加 
		Dim ensNo = 0
		Dim ensNo2 = 0
		Dim realEns = 0
		Dim dAveProgress As Single = 0
		Dim dDegLat As String = String.Empty
		Dim dDegLng As String = String.Empty
		Dim ensProgress = 0
		Dim tmpDateTime = String.Empty
		Dim isLeftOrRight As Boolean = False
		Dim ensfrom As Integer
		Dim ensto As Integer
		Dim ensstep As Integer
		Dim limitDep As Single



		If _MainForm.CheckBox_LRReverse.Checked = False Then
			ensfrom = 0
			ensto = numberOfEns - 1
			ensstep = 1
		Else
			ensfrom = numberOfEns - 1
			ensto = 0
			ensstep = -1
		End If

		'Flip Matrix Vertical
		For i = ensfrom To ensto Step ensstep
			isLeftOrRight = False

			For j = 0 To cells - 1
				If Not String.IsNullOrWhiteSpace(val(i, j, 0)) Then
					Dim tmpKen = val(i, j, 0).ToString.ToLower
					If tmpKen = "left" Then
						isLeftOrRight = True
						Exit For

					ElseIf tmpKen = "right" Then
						isLeftOrRight = True
						Exit For

					End If
				End If
			Next

			If _MainForm.CheckBox_LRReverse.Checked = False Then
				dAveProgress = aCalday(i)

				If isLeftOrRight = False Then
					GetNonAveEnsNum(ensProgress, ensNo2, ensNo)
					realEns = valRealEns(ensNo2)
					' The clock is read at ensNo2 here, whereas the plain flux writer reads it at
					' ensProgress.
					tmpDateTime = String.Format("{0:yyyy/MM/dd HH:mm:ss.ff}", valAdcptime(ensNo2))
					y = valPrs(ensProgress)


					FileOutput.ConvertLatLogData(valLat(ensNo2), valLon(ensNo2), dDegLat, dDegLng)


					If ensProgress < (TotalEnsNum - 1) Then
						ensProgress += 1
					End If

				Else
					realEns = 9999
					tmpDateTime = String.Empty
					y = 9999
					FileOutput.ConvertLatLogData(0, 0, dDegLat, dDegLng)
				End If
			Else

				dAveProgress = aCalday.Last - aCalday(i)
				If isLeftOrRight = False Then
					GetNonAveEnsNum(ensProgress, ensNo2, ensNo)
					realEns = valRealEns(UBound(valRealEns) - ensNo2)
					' In reverse, clock, pressure and coordinates are all read at the RealEns
					' upper bound minus ensNo2.
					tmpDateTime = String.Format("{0:yyyy/MM/dd HH:mm:ss.ff}", valAdcptime(UBound(valRealEns) - ensNo2))
					y = valPrs(UBound(valRealEns) - ensNo2)
					FileOutput.ConvertLatLogData(valLat(UBound(valRealEns) - ensNo2), valLon(UBound(valRealEns) - ensNo2), dDegLat, dDegLng)
					If ensProgress < (TotalEnsNum - 1) Then
						ensProgress += 1
					End If
				Else
					realEns = 9999
					tmpDateTime = String.Empty
					y = 9999
					FileOutput.ConvertLatLogData(0, 0, dDegLat, dDegLng)
				End If

			End If

			sb.AppendFormat("{0}", realEns)
			sb.AppendFormat(",{0}", tmpDateTime)
			sb.AppendFormat(",{0}", dAveProgress)
			sb.AppendFormat(",{0}", dDegLat)
			sb.AppendFormat(",{0}", dDegLng)
			sb.AppendFormat(",{0}", valBtAve(i))
			sb.AppendFormat(",{0}", y)

			' The depth points are fractions of bottom depth after dividing by 100; a depth of 250
			' gives 2.5, so the 0.2, 0.6 and 0.8 points are 0.5, 1.5 and 2.0.
			Dim i02 As Single = (valBtAve(i) / 100) * 0.2
			Dim i08 As Single = (valBtAve(i) / 100) * 0.8
			Dim i06 As Single = (valBtAve(i) / 100) * 0.6


			' The limit is parsed again for every row. Text that cannot be parsed sets it to 0,
			' which sends every positive depth to the two-point branch.
			Single.TryParse(DrawFloatGraph.TextBox_limitDep.Text, limitDep)
			Dim tmpValBtave As Single = valBtAve(i) / 100

			'流量データからその閾値を用いて出力(11/25 修正
			For j = 1 To cells - 1
				' At or below the limit, only the cell whose range (lower bound, upper bound]
				' contains the 0.6 point keeps its value. Deeper rows keep the cells containing
				' the 0.2 or 0.8 point. With depth 2.5 and limit 2.0, the cells holding 0.5 and
				' 2.0 are kept and all others get 9999.
				If tmpValBtave <= limitDep Then '水深が基準範囲内の時

					If i06 > wDepth(j, 1) And i06 <= wDepth(j, 2) Then
						If String.IsNullOrWhiteSpace(val(i, j, 1)) Then
							sb.AppendFormat(",{0}", 0.0F)
						Else
							sb.AppendFormat(",{0}", Single.Parse(val(i, j, 1)))
						End If
					Else
						sb.AppendFormat(",{0}", 9999)
					End If
				Else   '水深基準より高い時
					If (i02 > wDepth(j, 1) And i02 <= wDepth(j, 2)) Or (i08 > wDepth(j, 1) And i08 <= wDepth(j, 2)) Then
						If String.IsNullOrWhiteSpace(val(i, j, 1)) Then
							sb.AppendFormat(",{0}", 0.0F)
						Else
							sb.AppendFormat(",{0}", Single.Parse(val(i, j, 1)))
						End If
					Else
						sb.AppendFormat(",{0}", 9999)
					End If
				End If

			Next
			sb.AppendFormat("{0}", Environment.NewLine)
		Next

		'ファイルに出力!!
		Dim tmpStr = String.Format("{0}.{1}", _outputFilePath, extention)
		WriteDataFile(sb, tmpStr)

	End Sub

	''' <summary>
	''' 流量データの出力
	''' </summary>
	''' <remarks></remarks>
	Private Shared Sub WriteMeshDataFileBySSFlux(fileTypeText As String, extention As String)

		Dim sb As New System.Text.StringBuilder()
		If _MainForm.CheckBox_TextModeSelect.Checked Then
			sb.AppendLine(WrightHeaderTextFromTextMode(fileTypeText))
		Else
			sb.AppendLine(WrightHeaderText(fileTypeText))
		End If

		Dim val As Object(,,) = _mdlCalcDischarge.GetWaterFlux2Data() '各Raw毎の流量値が入っている

		Dim valSSFlux As Single(,) = _mdlCalcDischarge.GetSSFluxData() '各Ens毎のSS流量値が入っている
		Dim numberOfEns As Integer = valSSFlux.GetLength(0)
		Dim cells As Integer = valSSFlux.GetLength(1)
		Dim y As Single = 0
		Dim wDepth(,) As Single = _mdlCalcDischarge.GetWaterDepthData()

		''''出力!!
		sb.AppendLine("$Data")
		sb.Append(My.Resources.TEXT_FORMAT_HEADER_MESHDATA)
		For i = 1 To cells - 1

			If i = 1 Then
				y = wDepth(i, 1)
			Else
				y = (wDepth(i, 1) + wDepth(i, 2)) / 2
			End If

			sb.AppendFormat(",{0:0.00}", y)
		Next
		sb.AppendFormat("{0}", Environment.NewLine)

		' The distance series is indexed by row, as in the other flux writers.
		Dim aCalday As Single() = _mdlCalcDischarge.GetSigmaDistance()
		Dim valRealEns As Integer() = finalData.RealEns  'Real Ens
		Dim valLat As Double() = GetLatitude() 'Latitude
		Dim valLon As Double() = GetLongitude() 'Longitude
		Dim valAdcptime As Date() = ClassGetData.GetADCPClock()  'Clock
		Dim valBtAve As Single() = _mdlCalcDischarge.GetBottomData() 'BtAveDepth data 
		valBtAve = Array.ConvertAll(valBtAve, AddressOf ConvertUnit_DepthRange)
		Dim valPrs As Single() = ConvertUnit_Pressure(ClassGetData.GetPressure())
		Dim ensNo = 0
		Dim ensNo2 = 0
		Dim realEns = 0
		Dim dDegLat As String = String.Empty
		Dim dDegLng As String = String.Empty
		Dim ensProgress = 0
		Dim tmpDateTime = String.Empty
		Dim isLeftOrRight As Boolean = False

		'Flip Matrix Vertical
		For i = 0 To numberOfEns - 1
			isLeftOrRight = False

			For j = 0 To cells - 1
				If Not String.IsNullOrWhiteSpace(val(i, j, 0)) Then
					Dim tmpKen = val(i, j, 0).ToString.ToLower
					If tmpKen = "left" Then
						isLeftOrRight = True
						Exit For

					ElseIf tmpKen = "right" Then
						isLeftOrRight = True
						Exit For

					End If
				End If
			Next


			' The same bank-row rule as the flux writers applies: labelled rows get 9999 and 0,0
			' coordinates and do not move ensProgress.
			If isLeftOrRight = False Then
				GetNonAveEnsNum(ensProgress, ensNo2, ensNo)
				realEns = valRealEns(ensNo2)
				tmpDateTime = String.Format("{0:yyyy/MM/dd HH:mm:ss.ff}", valAdcptime(ensProgress))
				y = valPrs(ensProgress)
				FileOutput.ConvertLatLogData(valLat(ensNo2), valLon(ensNo2), dDegLat, dDegLng)
				If ensProgress < (TotalEnsNum - 1) Then
					ensProgress += 1
				End If

			Else
				realEns = 9999
				tmpDateTime = String.Empty
				y = 9999
				FileOutput.ConvertLatLogData(0, 0, dDegLat, dDegLng)
			End If

			sb.AppendFormat("{0}", realEns)
			sb.AppendFormat(",{0}", tmpDateTime)
			sb.AppendFormat(",{0}", aCalday(i))
			sb.AppendFormat(",{0}", dDegLat)
			sb.AppendFormat(",{0}", dDegLng)
			sb.AppendFormat(",{0}", valBtAve(i))
			sb.AppendFormat(",{0}", y)
			For j = 1 To cells - 1
				sb.AppendFormat(",{0}", Single.Parse(valSSFlux(i, j)))
			Next
			sb.AppendFormat("{0}", Environment.NewLine)
		Next

		'ファイルに出力!!
		Dim tmpStr = String.Format("{0}.{1}", _outputFilePath, extention)
		WriteDataFile(sb, tmpStr)

	End Sub

	''' <summary>
	''' 緯度経度オフセットリストから緯度データの抽出
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Shared Function GetLatitude() As Double()
		' Prefers internal GGA latitude when any GGA data exists, then the processed external
		' series. Without GGA, the cumulative bottom-track E distance is converted to Double and
		' returned in the latitude slot; with no bottom track either, a zero array of
		' TotalEnsNumNoAve entries is returned.
		If Pblc.HasGGAsomething Then
			If Pblc.HasInternalGGAData Then
				Return finalData.InternalGgaLat
			Else
				Return _mdlClicAction.GetProcessGGALat(finalData) '外部の最終座標値
			End If
		Else
			If Pblc.HasBottomTrackData Then
				Return Array.ConvertAll(Pblc.finalData.ΣBTdis_E, New Converter(Of Single, Double)(Function(a As Single) Double.Parse(a)))

			Else
				Return New Double(TotalEnsNumNoAve - 1) {}
			End If
		End If
	End Function

	''' <summary>
	''' Chooses by tracking-source radio. BottomTrack prefers external GGA, then internal, then
	''' zeros, and VTG returns the processed GGA latitude. If no radio is checked the function
	''' returns Nothing.
	''' </summary>
	Public Shared Function GetLatitude2() As Double()
		If _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then '内蔵ならば
			Return Pblc.finalData.InternalGgaLat


		ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then '外部ならば
			Return _mdlClicAction.GetProcessGGALat(finalData)


		ElseIf _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then 'BT採用ならば
			If Pblc.HasExternalGGAData Then '外部GGAが使える状態である場合
				Return _mdlClicAction.GetProcessGGALat(finalData)  '外部GGAを使用

			ElseIf Pblc.HasInternalGGAData Then  'また、外部GGAでなくとも内部GGAが使用可能なら
				Return finalData.InternalGgaLat '内部を使用

			Else   'どっちにしろ使えなければ0を出力
				Return New Double(TotalEnsNumNoAve - 1) {}
			End If
		ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then '外部ならば
			Return _mdlClicAction.GetProcessGGALat(finalData)


		End If
	End Function

	''' <summary>
	''' 緯度経度オフセットリストから経度データの抽出
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Shared Function GetLongitude() As Double()
		' Same preference order as GetLatitude, with the cumulative bottom-track N distance taking
		' the longitude slot when no GGA data exists.
		If Pblc.HasGGAsomething Then
			If Pblc.HasInternalGGAData Then
				Return finalData.InternalGgaLog
			Else
				Return _mdlClicAction.GetProcessGGALog(finalData) '外部の最終座標値

			End If
		Else
			If Pblc.HasBottomTrackData Then
				Return Array.ConvertAll(Pblc.finalData.ΣBTdis_N, New Converter(Of Single, Double)(Function(a As Single) Double.Parse(a)))

			Else
				Return New Double(TotalEnsNumNoAve - 1) {}
			End If
		End If
	End Function

	''' <summary>
	''' Same radio-driven choice as GetLatitude2, returning longitude series; with no radio checked
	''' it returns Nothing.
	''' </summary>
	Public Shared Function GetLongitude2() As Double()
		If _MainForm.RadioButton_TrackingSource_InnerGGA.Checked Then '内蔵ならば
			Return Pblc.finalData.InternalGgaLog

		ElseIf _MainForm.RadioButton_TrackingSource_OuterGGA.Checked Then '外部ならば
			Return _mdlClicAction.GetProcessGGALog(finalData)

		ElseIf _MainForm.RadioButton_TrackingSource_BottomTrack.Checked Then 'BT採用ならば

			If Pblc.HasExternalGGAData Then '外部GGAが使える状態である場合
				Return _mdlClicAction.GetProcessGGALog(finalData)  '外部GGAを使用

			ElseIf Pblc.HasInternalGGAData Then  'また、外部GGAでなくとも内部GGAが使用可能なら
				Return finalData.InternalGgaLog  '内部を使用

			Else   'どっちにしろ使えなければ0を出力
				Return New Double(TotalEnsNumNoAve - 1) {}
			End If

		ElseIf _MainForm.RadioButton_TrackingSource_OuterVTG.Checked Then '外部ならば
			Return _mdlClicAction.GetProcessGGALog(finalData)

		End If
	End Function

#End Region

	''' <summary>
	''' メッシュデータのヘッダー(日本語)を書く
	''' </summary>
	''' <param name="styleName"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Shared Function WrightHeaderText(styleName As String) As String
		' Header lines follow a fixed order. Values come from column 1 of DataGridView_FileInfo at
		' rows 0, 2, 1, 9, 10, 16, 17 and 19, so reordering those grid rows changes which value
		' appears under each label.
		Dim sb As New System.Text.StringBuilder()
		sb.AppendLine("$Header")
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_BINARYNAME, System.IO.Path.GetFileName(Pblc.LoadFilePath), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OUTPUTDATETIME, String.Format("{0:yyyy/MM/dd HH:mm:ss}", DateTime.Now), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_FILETYPE, styleName, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MACHINETYPE, _MainForm.DataGridView_FileInfo.Item(1, 0).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_FREQUENCY, _MainForm.DataGridView_FileInfo.Item(1, 2).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SERIALNUMBER, _MainForm.DataGridView_FileInfo.Item(1, 1).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LAYERCOUNT, _MainForm.DataGridView_FileInfo.Item(1, 9).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_THICKNESS, _MainForm.DataGridView_FileInfo.Item(1, 10).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_TRACKINGMODE, GetGroundModeText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OBSERVATIONMODE, _MainForm.DataGridView_FileInfo.Item(1, 16).Value, Environment.NewLine)
		' The first-bin distance cell is converted to Single, passed through the depth unit
		' conversion, printed with two decimals and followed by the distance unit text.
		sb.AppendFormat("{0},{1:0.00}{2}{3}", My.Resources.TEXT_OUTPUT_BIN1DIS, ConvertUnit_DepthRange(CType(_MainForm.DataGridView_FileInfo.Item(1, 17).Value, Single)), GetUnitTypeDistanceText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OBSERVATIONDIRECTION, _MainForm.DataGridView_FileInfo.Item(1, 19).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SENSORDIRECTION, GetSensorDirectionText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LOCATIONTYPE, GetLocationTypeText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_VELOCITYREFERENCE, GetVelocityReferenceText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, GetTrackingResouceText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_USECOMPASS, GetUseCompassText(), Environment.NewLine)

		'ボトムトラックにより実施した補正方法種別:地磁気偏角補正・ボトムトラック flow direction	起動時の流向.
		Select Case True
			' For the ADCP compass, one deviation line is written: a fixed angle such as 7.5
			' printed as "7.50deg", or the per-ensemble text. For the GNSS compass, an offset line
			' and an alignment line are written. With neither radio checked, no compass line
			' appears.
			Case _MainForm.RadioButton_Settings_ADCPCompass.Checked

				Select Case True
					Case _MainForm.RadioButton_Settings_Magnetic.Checked
						sb.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION, _MainForm.Numeric_Henkaku.Value, Environment.NewLine)
					Case _MainForm.RadioButton_Settings_InnerCompassAuto.Checked
						sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION, My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION_EachEns, Environment.NewLine)
				End Select

			Case _MainForm.RadioButton_Settings_GNSSCompass.Checked
				sb.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_GNSScompass_3beam, _MainForm.Numeric_GNSScompas_Offset.Value, Environment.NewLine)

				Select Case True
					Case _MainForm.RadioButton_Settings_Magnetic.Checked
						sb.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_GNSScompass_aliment, _MainForm.NumericUpDown_Settings_MisAlignment.Value, Environment.NewLine)
					Case _MainForm.RadioButton_Settings_InnerCompassAuto.Checked
						sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_GNSScompass_aliment, My.Resources.TEXT_OUTPUT_GNSScompass_each, Environment.NewLine)
				End Select

		End Select


		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SuisinMethod, GetBottomCalculateText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MISSINGCOMPLETION_BT, GetTFText(_MainForm.CheckBox_BTRangeInterPolate.Checked), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_Tiltcorrection, GetTFText(_MainForm.CheckBox_BTrangeTiltHosei.Checked), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SIDELOBECUT, GetSidelobeCutText(), Environment.NewLine)
		sb.AppendFormat("{0},X:{1},Y:{2},Z:{3}{4}", My.Resources.TEXT_OUTPUT_GNSSoffset, _MainForm.TextBox_offsetX.Text, _MainForm.TextBox_offsetY.Text, _MainForm.TextBox_offsetZ.Text, Environment.NewLine)

		' The Y-axis offset comes from BottomUpOffset for an upward sensor and from kissui for a
		' downward one; with neither radio checked the line is left out.
		Select Case True
			Case _MainForm.RadioButton_SensorDirection_Up.Checked
				sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_YaxisOffset, _MainForm.TextBox_BottomUpOffset.Text, Environment.NewLine)
			Case _MainForm.RadioButton_SensorDirection_Down.Checked
				sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_YaxisOffset, _MainForm.TextBox_kissui.Text, Environment.NewLine)
		End Select

		' Each noise filter value is followed directly by the text of its form label, with no
		' comma between them.
		sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_MAXVELOCITY, _MainForm.Noise_MaxVelocity.Value, _MainForm.Label_Scan_NoiseFilter_MaxSpeed.Text, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_PERSCENTGOOD, _MainForm.Noise_PG4.Value, _MainForm.Label_Scan_NoiseFilter_PG4.Text, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_CORRILATION, _MainForm.Noise_Corri.Value, _MainForm.Label_Scan_NoiseFilter_Corrilation.Text, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_ERRORVELOCITY, _MainForm.Noise_ErrorVel.Value, _MainForm.Label_Scan_NoiseFilter_ErrorSpeed.Text, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MISSINGCOMPLETION_REALRANGE, GetRealRangeComplementText(), Environment.NewLine)

		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LINERUSE, GetTFText(_MainForm.CheckBox_TrackLinear.Checked), Environment.NewLine)
		' The linear style text is written on its own line, without a label, only when linear
		' tracking is checked.
		If _MainForm.CheckBox_TrackLinear.Checked Then
			sb.AppendFormat("{0}{1}", GetLinerStyleText(), Environment.NewLine)
		End If
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_AVERAGECONDITIONS, GetAverageConditionText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_AVERAGEMOVING, GetAverageMovingText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_UNIT_VELOCITY, GetUnitTypeVelocityText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_UNIT_DISTANCE, GetUnitTypeDistanceText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LATLOGFORMAT, GetLatLogFormatText(), Environment.NewLine)
		' The last three lines read fixed cells of DataGridView_ParametorInfo: (1,3), (1,2) and
		' (3,1), the last two followed by "deg".
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LRSHORE, _MainForm.DataGridView_ParametorInfo(1, 3).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}deg{2}", My.Resources.TEXT_OUTPUT_AVERAGEFLOW, _MainForm.DataGridView_ParametorInfo(1, 2).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}deg{2}", My.Resources.TEXT_OUTPUT_TRACKDIRECTION, _MainForm.DataGridView_ParametorInfo(3, 1).Value, Environment.NewLine)

		Return sb.ToString()
	End Function

	''' <summary>
	''' 流量処理時のヘッダー
	''' </summary>
	''' <param name="styleName"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Shared Function WrightHeaderText_Flux(styleName As String) As String
		' Same lines in the same order as WrightHeaderText, plus an SW line written just before
		' the averaging conditions.
		Dim sb As New System.Text.StringBuilder()
		sb.AppendLine("$Header")
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_BINARYNAME, System.IO.Path.GetFileName(Pblc.LoadFilePath), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OUTPUTDATETIME, String.Format("{0:yyyy/MM/dd HH:mm:ss}", DateTime.Now), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_FILETYPE, styleName, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MACHINETYPE, _MainForm.DataGridView_FileInfo.Item(1, 0).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_FREQUENCY, _MainForm.DataGridView_FileInfo.Item(1, 2).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SERIALNUMBER, _MainForm.DataGridView_FileInfo.Item(1, 1).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LAYERCOUNT, _MainForm.DataGridView_FileInfo.Item(1, 9).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_THICKNESS, _MainForm.DataGridView_FileInfo.Item(1, 10).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_TRACKINGMODE, GetGroundModeText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OBSERVATIONMODE, _MainForm.DataGridView_FileInfo.Item(1, 16).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1:0.00}{2}{3}", My.Resources.TEXT_OUTPUT_BIN1DIS, ConvertUnit_DepthRange(CType(_MainForm.DataGridView_FileInfo.Item(1, 17).Value, Single)), GetUnitTypeDistanceText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_OBSERVATIONDIRECTION, _MainForm.DataGridView_FileInfo.Item(1, 19).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SENSORDIRECTION, GetSensorDirectionText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LOCATIONTYPE, GetLocationTypeText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_VELOCITYREFERENCE, GetVelocityReferenceText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_TRACKING_RESOURSE, GetTrackingResouceText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_USECOMPASS, GetUseCompassText(), Environment.NewLine)

		'ボトムトラックにより実施した補正方法種別:地磁気偏角補正・ボトムトラック flow direction	起動時の流向.
		Select Case True
			Case _MainForm.RadioButton_Settings_ADCPCompass.Checked
				Select Case True
					Case _MainForm.RadioButton_Settings_Magnetic.Checked
						sb.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION, _MainForm.Numeric_Henkaku.Value, Environment.NewLine)
					Case _MainForm.RadioButton_Settings_InnerCompassAuto.Checked
						sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION, My.Resources.TEXT_OUTPUT_MAGNETICDEVIATION_EachEns, Environment.NewLine)
				End Select
			Case _MainForm.RadioButton_Settings_GNSSCompass.Checked
				sb.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_GNSScompass_3beam, _MainForm.Numeric_GNSScompas_Offset.Value, Environment.NewLine)

				Select Case True
					Case _MainForm.RadioButton_Settings_Magnetic.Checked
						sb.AppendFormat("{0},{1:0.00}deg{2}", My.Resources.TEXT_OUTPUT_GNSScompass_aliment, _MainForm.NumericUpDown_Settings_MisAlignment.Value, Environment.NewLine)
					Case _MainForm.RadioButton_Settings_InnerCompassAuto.Checked
						sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_GNSScompass_aliment, My.Resources.TEXT_OUTPUT_GNSScompass_each, Environment.NewLine)
				End Select
		End Select


		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SuisinMethod, GetBottomCalculateText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MISSINGCOMPLETION_BT, GetTFText(_MainForm.CheckBox_BTRangeInterPolate.Checked), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_Tiltcorrection, GetTFText(_MainForm.CheckBox_BTrangeTiltHosei.Checked), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SIDELOBECUT, GetSidelobeCutText(), Environment.NewLine)
		sb.AppendFormat("{0},X:{1},Y:{2},Z:{3}{4}", My.Resources.TEXT_OUTPUT_GNSSoffset, _MainForm.TextBox_offsetX.Text, _MainForm.TextBox_offsetY.Text, _MainForm.TextBox_offsetZ.Text, Environment.NewLine)


		Select Case True
			Case _MainForm.RadioButton_SensorDirection_Up.Checked
				sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_YaxisOffset, _MainForm.TextBox_BottomUpOffset.Text, Environment.NewLine)
			Case _MainForm.RadioButton_SensorDirection_Down.Checked
				sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_YaxisOffset, _MainForm.TextBox_kissui.Text, Environment.NewLine)
		End Select

		sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_MAXVELOCITY, _MainForm.Noise_MaxVelocity.Value, _MainForm.Label_Scan_NoiseFilter_MaxSpeed.Text, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_PERSCENTGOOD, _MainForm.Noise_PG4.Value, _MainForm.Label_Scan_NoiseFilter_PG4.Text, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_CORRILATION, _MainForm.Noise_Corri.Value, _MainForm.Label_Scan_NoiseFilter_Corrilation.Text, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}{3}", My.Resources.TEXT_OUTPUT_NOISEFILTER_ERRORVELOCITY, _MainForm.Noise_ErrorVel.Value, _MainForm.Label_Scan_NoiseFilter_ErrorSpeed.Text, Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_MISSINGCOMPLETION_REALRANGE, GetRealRangeComplementText(), Environment.NewLine)

		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LINERUSE, GetTFText(_MainForm.CheckBox_TrackLinear.Checked), Environment.NewLine)
		If _MainForm.CheckBox_TrackLinear.Checked Then
			sb.AppendFormat("{0}{1}", GetLinerStyleText(), Environment.NewLine)
		End If
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_SW, GetSWText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_AVERAGECONDITIONS, GetAverageConditionText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_AVERAGEMOVING, GetAverageMovingText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_UNIT_VELOCITY, GetUnitTypeVelocityText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_UNIT_DISTANCE, GetUnitTypeDistanceText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LATLOGFORMAT, GetLatLogFormatText(), Environment.NewLine)
		sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_LRSHORE, _MainForm.DataGridView_ParametorInfo.Item(1, 3).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}deg{2}", My.Resources.TEXT_OUTPUT_AVERAGEFLOW, _MainForm.DataGridView_ParametorInfo.Item(1, 2).Value, Environment.NewLine)
		sb.AppendFormat("{0},{1}deg{2}", My.Resources.TEXT_OUTPUT_TRACKDIRECTION, _MainForm.DataGridView_ParametorInfo.Item(3, 1).Value, Environment.NewLine)

		Return sb.ToString()
	End Function
	''' <summary>
	''' Batch処理の時テキスト出力用ヘッダーは別物
	''' </summary>
	''' <param name="styleName"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Shared Function WrightHeaderTextFromTextMode(styleName As String) As String
		' In text mode the header is simply column 0 of every DataGridView_FileInfo row, one per
		' line, after the "$Header" marker.
		Dim sb As New System.Text.StringBuilder()
		sb.AppendLine("$Header")

		For i = 0 To _MainForm.DataGridView_FileInfo.RowCount - 1
			sb.AppendFormat("{0}{1}", _MainForm.DataGridView_FileInfo.Item(0, i).Value, Environment.NewLine)
		Next

		Return sb.ToString()
	End Function

End Class
