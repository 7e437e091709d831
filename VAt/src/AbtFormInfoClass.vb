''' <summary>
''' ABT（濁度較正）画面の設定値。Pblc.AbtFormInfo が持ち、Pblc.InfAbtFormPath（configABT.json）に保存される。
''' ABT.Item2UI / UI2Item が画面との間で値を移す。
''' 値が無いことのある項目は Nullable。UI2Item が TryParse の ByRef に渡す Nullable の項目は
''' Nothing のままだと渡せないので、初期値を持たせてある。
''' </summary>
Public Class AbtFormInfoClass
  ''' <summary>
  ''' センサーの向き（1:上向き、2:下向き）。読み込み時に Prcs1.SetAbtSensorMuki が設定する。
  ''' </summary>
  Public Sensor_Hoko_Muki As Integer = 0
  ''' <summary>上向きのときの 1 層目の水深[m]（画面の取付水深欄）。下向きのときは Nothing。</summary>
  Public Sensor_Hoko_1someSuishin As Single? = Nothing
  ''' <summary>最大測深範囲[m]（下向き）。上向きのときは Nothing。</summary>
  Public Sensor_Hoko_MaxRange As Single? = Nothing

  ''' <summary>
  ''' 水の吸収の補正項[%]。吸収係数の式の値に掛けて 100 で割るので、100 で式どおり。
  ''' </summary>
  Public Parametor_SuikaiKyushuHoseiko As Single? = 100
  ''' <summary>レイリー補正係数（1000 で割って近距離補正に使う）。0 で補正なし。</summary>
  Public Parametor_RayleighHoseiKeisu As Single? = 0
  ''' <summary>システム定数 Ks[dB]</summary>
  Public Parametor_SystemTeisu As Single? = 0
  ''' <summary>散乱係数 S（濁度 1 桁あたりの dB）。後方散乱が濃度に比例するとき 10。</summary>
  Public Parametor_SanranKeisu As Single? = 10
  ''' <summary>粒子径[μm]</summary>
  Public Parametor_Ryushikei As Single? = 10
  ''' <summary>ビームごとの RSSI 換算係数[dB/count]</summary>
  Public Parametor_RSSI_B1 As Single? = 0.45F
  ''' <summary>
  ''' Beams 2 to 4 start from the same 0.45 dB per count as beam 1, so each beam can be tuned on its
  ''' own.
  ''' </summary>
  Public Parametor_RSSI_B2 As Single? = 0.45F
  Public Parametor_RSSI_B3 As Single? = 0.45F
  Public Parametor_RSSI_B4 As Single? = 0.45F
  ''' <summary>ユーザー係数（濁度に掛ける）</summary>
  Public Parametor_UserKeisu As Single? = 1
  ''' <summary>オフセット（濁度に足す）</summary>
  Public Parametor_Offset As Single? = 0
  ''' <summary>バックグラウンド[count]（反射強度から引く）</summary>
  Public Parametor_BackGround As Single? = 0
  ''' <summary>バイナリーの WQ コマンドのバックグラウンドを使う</summary>
  Public Parametor_BinaryWqCommand As Boolean = False

  ''' <summary>X軸（濁度）目盛の自動設定</summary>
  Public Calibration_All_Check_XJikuJidoSettei As Boolean = True
  ''' <summary>X軸（濁度）の最大値。自動設定しないときに使う。</summary>
  Public Calibration_All_XJiku As Integer? = 100
  ''' <summary>
  ''' All four beam checkboxes start on, so a new setting includes every beam.
  ''' </summary>
  Public Calibration_All_Check_Beam1 As Boolean = True
  Public Calibration_All_Check_Beam2 As Boolean = True
  Public Calibration_All_Check_Beam3 As Boolean = True
  Public Calibration_All_Check_Beam4 As Boolean = True
  ''' <summary>ビーム平均で表示する</summary>
  Public Calibration_All_Check_BeamAverage As Boolean = True
  ''' <summary>
  ''' Both file names start as empty strings rather than Nothing.
  ''' </summary>
  Public Calibration_All_AdcpFileName As String = String.Empty
  Public Calibration_All_CalFileName As String = String.Empty

  ''' <summary>詳細（1 地点）の水質ファイル</summary>
  Public Calibration_Detail_Time As String = String.Empty
  ''' <summary>
  ''' The Detail path starts as an empty string, the same as the Multi slots below.
  ''' </summary>
  Public Calibration_Detail_SuishitsuFilePath As String = String.Empty
  ''' <summary>水質ファイルのヘッダー行数と、水深・水温・塩分・濁度の列番号（1 から）</summary>
  Public Calibration_Detail_SuishitsuFileFormat_Header As Integer = 1
  ''' <summary>
  ''' With these defaults, a file has one header line, then depth in column 1, temperature in column
  ''' 2, salinity in column 3 and turbidity in column 4.
  ''' </summary>
  Public Calibration_Detail_SuishitsuFileFormat_Suishin As Integer = 1
  Public Calibration_Detail_SuishitsuFileFormat_Suion As Integer = 2
  Public Calibration_Detail_SuishitsuFileFormat_Enbun As Integer = 3
  Public Calibration_Detail_SuishitsuFileFormat_Dakudo As Integer = 4

  ''' <summary>
  ''' 較正に使うアンサンブル番号（1 から）。Nothing は未選択で、ABTcalc は 1 を使う。
  ''' </summary>
  Public Calibration_Multi_Ensemble As Integer? = Nothing
  ''' <summary>選択中の較正点（SelectAbtMultiCal）</summary>
  Public Calibration_Multi_Radio_SelectCal As Integer = SelectAbtMultiCal.CAL1
  ''' <summary>
  ''' There are three calibration points, each with an ensemble number, a time string and a
  ''' water-quality file path. Calibration_Multi_Radio_SelectCal records which point is selected.
  ''' These ensemble fields are plain Integer starting at 0, unlike the Nullable
  ''' Calibration_Multi_Ensemble.
  ''' </summary>
  Public Calibration_Multi_Cal1_Ensemble As Integer = 0
  Public Calibration_Multi_Cal1_Time As String = String.Empty
  Public Calibration_Multi_Cal1_SuishitsuFilePath As String = String.Empty
  Public Calibration_Multi_Cal2_Ensemble As Integer = 0
  Public Calibration_Multi_Cal2_Time As String = String.Empty
  Public Calibration_Multi_Cal2_SuishitsuFilePath As String = String.Empty
  Public Calibration_Multi_Cal3_Ensemble As Integer = 0
  Public Calibration_Multi_Cal3_Time As String = String.Empty
  Public Calibration_Multi_Cal3_SuishitsuFilePath As String = String.Empty

  ''' <summary>時系列の範囲（アンサンブル番号）</summary>
  Public Calibration_Series_Ensemble_Begin As Integer = 0
  Public Calibration_Series_Ensemble_End As Integer = 0
  ''' <summary>系列 1～3 で選んだ観測層のインデックス</summary>
  Public Calibration_Series_Series1_SelectKansokusoIndex As Integer = 0
  ''' <summary>
  ''' Series 2 and 3 each keep their own layer index, and each starts at index 0.
  ''' </summary>
  Public Calibration_Series_Series2_SelectKansokusoIndex As Integer = 0
  Public Calibration_Series_Series3_SelectKansokusoIndex As Integer = 0
  ''' <summary>時系列水質ファイルのヘッダー行数と、日時・水温・塩分・濁度の列番号（1 から）</summary>
  Public Calibration_Series_SuishitsuFileFormat_Header As Integer? = 1
  ''' <summary>
  ''' These match the Detail format's starting values, one header line and columns 1 to 4 in the
  ''' same order, but they are Nullable Integer rather than Integer.
  ''' </summary>
  Public Calibration_Series_SuishitsuFileFormat_Suishin As Integer? = 1
  Public Calibration_Series_SuishitsuFileFormat_Suion As Integer? = 2
  Public Calibration_Series_SuishitsuFileFormat_Enbun As Integer? = 3
  Public Calibration_Series_SuishitsuFileFormat_Dakudo As Integer? = 4
End Class
