' Extends the WebView2 control to track navigation status, expose a script-callable object and let
' callers wait for a navigation to finish. The constructor starts setup asynchronously, so
' CoreWebView2 can still be Nothing afterwards, and every use of it checks first. The navigation
' handlers move NowStatus between Navigating, Complate and NavigateError. The completion handler
' also signals a one-count CountdownEvent that WaitNavigating resets and then waits on. The host
' object named external is registered once, by the completion handler or the resize handler,
' guarded by isMethodExecuted. Its methods copy map coordinates sent from page script into the map
' form's text boxes.
Imports Microsoft.Web.WebView2.Core
Imports System.Threading
Imports System.IO

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Devices
Public Class classWebView
    Inherits Microsoft.Web.WebView2.WinForms.WebView2

    'メンバー変数
    Private _NowStatus As classWebView.NAVIGATE_STATUS
    ''' <summary>
    ''' Navigating and Complate/NavigateError are set by the navigation handlers, and TimeoutError
    ''' only by WaitNavigating.
    ''' </summary>
    Public Enum NAVIGATE_STATUS
        Navigating
        Complate
        NavigateError
        TimeoutError
    End Enum

    ''' <summary>
    ''' クラス
    ''' </summary>
    ''' <remarks></remarks>
    Private Class JsonObject
        'キー名
        Public key As String

        '座標
        Public point As PointF

        'タグ名
        Public target As classWebView.ElementPram
    End Class

    ''' <summary>
    ''' HTML ElementのID,Name,TagName,ClassName,InnerTextプロパティ
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ElementPram
        'タグ名
        Public tagName As String

        'ID
        Public id As String

        'クラス
        Public className As String

        'InnerText
        Public innerText As String
    End Class

    ''' <summary>
    ''' When passed as uCmd to GetWindow, this value requests the first child window of hWnd.
    ''' </summary>
    Public Const GW_CHILD As UInteger = 5
    <DllImport("user32.dll")> _
    Public Shared Function GetWindow(ByVal hWnd As IntPtr, ByVal uCmd As UInteger) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function SetFocus(ByVal hWnd As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' InitializeAsync is an Async Sub, so the constructor returns before the core is created.
        InitializeAsync()
        AddHandler MyBase.NavigationCompleted, AddressOf MeNavigationCompleted
        AddHandler MyBase.NavigationStarting, AddressOf MeNavigationStarting
        ' 追加: サイズ変更イベントにハンドラを登録
        AddHandler Me.Resize, AddressOf WebBrowser_Map_Resize
    End Sub


    ''' <summary>
    ''' ナビゲート状態
    ''' </summary>
    ''' <value></value>
    ''' <returns>ナビゲート状態</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NowStatus() As classWebView.NAVIGATE_STATUS
        Get
            Return _NowStatus
        End Get
    End Property

    ''' <summary>
    ''' カスタムコンテキストメニュー
    ''' </summary>
    ''' <value></value>
    ''' <returns>カスタムコンテキストメニュー</returns>
    ''' <remarks></remarks>
    Dim _CustomContextMenu As New System.Windows.Forms.ContextMenuStrip
    Public Property CustomContextMenu() As System.Windows.Forms.ContextMenuStrip
        Get
            Return _CustomContextMenu
        End Get
        Set(ByVal Value As System.Windows.Forms.ContextMenuStrip)
            _CustomContextMenu = Value
        End Set
    End Property


    ''' <summary>
    ''' アクティブな要素
    ''' </summary>
    ''' <value></value>
    ''' <returns>アクティブな要素</returns>
    ''' <remarks></remarks>
    Dim _ActiveElement As classWebView.ElementPram
    Public Property ActiveElement() As classWebView.ElementPram
        Get
            Return _ActiveElement
        End Get
        Set(ByVal Value As classWebView.ElementPram)
            _ActiveElement = Value
        End Set
    End Property

#Region " コントロールの広域用変数 "

    ''' <summary>
    ''' ナビゲート完了イベントの非同期処理を待つためのクラス
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly condition As CountdownEvent = New CountdownEvent(1)

    ''' <summary>
    ''' 初期設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitializeWebView2()
        ' Before the core exists this call does nothing, so the map is drawn only once the control
        ' is ready.
        If MyBase.CoreWebView2 IsNot Nothing Then
            fGoogleMap.draw_map()
        End If
    End Sub


    ''' <summary>
    ''' A new navigation marks the status as Navigating, so a status read before completion is not
    ''' left at an earlier Complate.
    ''' </summary>
    Private Sub MeNavigationStarting(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationStartingEventArgs) Handles MyBase.NavigationStarting

        _NowStatus = classWebView.NAVIGATE_STATUS.Navigating

    End Sub

    Private Sub MeNavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles MyBase.NavigationCompleted
        If e.IsSuccess Then
            If Not (_NowStatus = classWebView.NAVIGATE_STATUS.Complate) Then
                _NowStatus = classWebView.NAVIGATE_STATUS.Complate
            End If
        Else
            ' A failed navigation sets NavigateError; a later successful one overwrites it with
            ' Complate.
            _NowStatus = classWebView.NAVIGATE_STATUS.NavigateError
        End If

        If MyBase.CoreWebView2 IsNot Nothing Then

            'Add the ExternalGMapObj to the script.
            ' https://learn.microsoft.com/ja-jp/microsoft-edge/webview2/how-to/communicate-btwn-web-native?tabs=csharp#call-a-net--win32-method-from-javascript
            If Not isMethodExecuted Then
                ' Page script reaches this object as the host object named external. The
                ' constructor takes a Form but stores it in a form_GoogleMap field, so fGoogleMap
                ' must be a form_GoogleMap.
                MyBase.CoreWebView2.AddHostObjectToScript("external", New ExternalGMapObj(fGoogleMap))
                isMethodExecuted = True
            End If
        End If

        ' Signal releases a pending WaitNavigating. Each wait restores the count to 1 before it
        ' starts, so it blocks until the next completion.
        If Not condition.IsSet Then
            ' Signal on a CountdownEvent whose count is already zero throws, so the IsSet check
            ' makes completions with no pending wait harmless.
            condition.Signal()
        End If
    End Sub

    ' サイズ変更時に呼ばれるイベントハンドラ
    Private Sub WebBrowser_Map_Resize(sender As Object, e As EventArgs)
        ' The redraw runs only while fGoogleMap exists and its _isInit flag is not set.
        If fGoogleMap Is Nothing Then Exit Sub
        If Not fGoogleMap._isInit Then
            ' パネルの位置を調整して左上に配置
            MyBase.Location = New Point(0, 0) ' パネルの相対的な左上の位置

            ' The RB_25000 radio button chooses between Draw_25000 and draw_map.
            If fGoogleMap.RB_25000.Checked Then

                fGoogleMap.Draw_25000()
            Else

                Call fGoogleMap.draw_map()
            End If

            ''Add the ExternalGMapObj to the script.
            ' https://learn.microsoft.com/ja-jp/microsoft-edge/webview2/how-to/communicate-btwn-web-native?tabs=csharp#call-a-net--win32-method-from-javascript
            If MyBase.CoreWebView2 IsNot Nothing Then
                If Not isMethodExecuted Then
                    MyBase.CoreWebView2.AddHostObjectToScript("external", New ExternalGMapObj(fGoogleMap))
                    isMethodExecuted = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' AutoDual and ComVisible let WebView2 expose the public methods below to page script through
    ''' COM.
    ''' </summary>
    <ClassInterface(ClassInterfaceType.AutoDual)>
    <ComVisible(True)>
    Public Class ExternalGMapObj

        Private _parentForm As form_GoogleMap = Nothing

        Public Sub New(parentForm As Form)
            _parentForm = parentForm
        End Sub

        Public Event MouseMoveEventArrived As Action(Of String, Object, Integer, Double, Double, Double, Double, Double, Double, Double, Double)

        Public Sub MouseClick(
            cenlat As Double, cenlng As Double,
            swlat As Double, swlng As Double,
            nelat As Double, nelng As Double,
            loclat As Double, loclng As Double, isRightClick As Boolean)

            ' The "###.######" format keeps at most six decimals and no leading zero, so
            ' 35.1234567 becomes "35.123457" and 0.5 becomes ".5".
            _parentForm.Text_Center_Lat.Text = Format(cenlat, "###.######").ToString
            _parentForm.Text_Center_Lng.Text = Format(cenlng, "###.######").ToString
            _parentForm.Text_UPright_Lat.Text = Format(nelat, "###.######").ToString
            _parentForm.Text_UPright_Lng.Text = Format(nelng, "###.######").ToString
            _parentForm.Text_DWleft_Lat.Text = Format(swlat, "###.######").ToString
            _parentForm.Text_DWleft_Lng.Text = Format(swlng, "###.######").ToString
            ' The clicked position goes to the overlay form only when a draw mark type other than
            ' None is selected.
            If _parentForm.MapDrawMarkType <> MapDrawStyleType.None Then
                _parentForm._transparentDrawForm.ClickMapPicture(loclat, loclng)
            End If
        End Sub

        Public Event MouseDragEventArrived As Action(Of String, Object, Integer, Double, Double, Double, Double, Double, Double, Double, Double)
        ''' <summary>
        ''' マップのドラック
        ''' </summary>
        ''' <param name="cenlat"></param>
        ''' <param name="cenlng"></param>
        ''' <param name="swlat"></param>
        ''' <param name="swlng"></param>
        ''' <param name="nelat"></param>
        ''' <param name="nelng"></param>
        ''' <param name="loclat"></param>
        ''' <param name="loclng"></param>
        ''' <param name="isRightClick"></param>
        ''' <remarks></remarks>
        Public Sub Dragstart(
            cenlat As Double, cenlng As Double,
            swlat As Double, swlng As Double,
            nelat As Double, nelng As Double,
            loclat As Double, loclng As Double, isRightClick As Boolean)
            ' Sets the same text boxes and overlay click as MouseClick.
            _parentForm.Text_Center_Lat.Text = Format(cenlat, "###.######").ToString
            _parentForm.Text_Center_Lng.Text = Format(cenlng, "###.######").ToString
            _parentForm.Text_UPright_Lat.Text = Format(nelat, "###.######").ToString
            _parentForm.Text_UPright_Lng.Text = Format(nelng, "###.######").ToString
            _parentForm.Text_DWleft_Lat.Text = Format(swlat, "###.######").ToString
            _parentForm.Text_DWleft_Lng.Text = Format(swlng, "###.######").ToString
            If _parentForm.MapDrawMarkType <> MapDrawStyleType.None Then
                _parentForm._transparentDrawForm.ClickMapPicture(loclat, loclng)
            End If
        End Sub


        Public Sub MouseMove(
            zoom As Integer,
            loclat As Double, loclng As Double,
            cenlat As Double, cenlng As Double,
            swlat As Double, swlng As Double,
            nelat As Double, nelng As Double)
            ' Besides the bounds, a move also records the zoom level, the control's pixel size and
            ' the cursor position shown in the status bar.
            _parentForm.Text_Kakudairitsu.Text = zoom
            _parentForm.Text_Center_Lat.Text = Format(cenlat, "###.######").ToString
            _parentForm.Text_Center_Lng.Text = Format(cenlng, "###.######").ToString
            _parentForm.Text_UPright_Lat.Text = Format(nelat, "###.######").ToString
            _parentForm.Text_UPright_Lng.Text = Format(nelng, "###.######").ToString
            _parentForm.Text_DWleft_Lat.Text = Format(swlat, "###.######").ToString
            _parentForm.Text_DWleft_Lng.Text = Format(swlng, "###.######").ToString
            _parentForm.Text_sizeX.Text = _parentForm.WebBrowser_Map.Width.ToString
            _parentForm.Text_sizeY.Text = _parentForm.WebBrowser_Map.Height.ToString
            _parentForm.ToolStripTextBox1.Text = Format(cenlat, "###.######").ToString()
            _parentForm.ToolStripTextBox2.Text = Format(cenlng, "###.######").ToString()

            _parentForm.ToolStripStatusLabel1.Text = $"{My.Resources.TEXT_LABEL_POSITION_LATITUDE}  " + Format(loclat, "###.######").ToString()
            _parentForm.ToolStripStatusLabel2.Text = $"{My.Resources.TEXT_LABEL_POSITION_LONGITUDE}  " + Format(loclng, "###.######").ToString()

            '====================================================================================================
            ' 2019/09/30 計算内容は、02S 変更
            ' 2020/12/15 視野幅の計算式を修正



            Dim Mehaba_N As String = _parentForm.Text_UPright_Lat.Text
            ' The width is computed from the text just written, not from the raw doubles, so it
            ' uses the values rounded to six decimals.
            Dim Mehaba_E As String = _parentForm.Text_UPright_Lng.Text
            Dim Mehaba_S As String = _parentForm.Text_DWleft_Lat.Text
            Dim Mehaba_W As String = _parentForm.Text_DWleft_Lng.Text
            Dim PNN As Double = 0
            Dim PNE As Double = 0
            Dim PSN As Double = 0
            Dim PSE As Double = 0
            ' If the north text is blank, all four values stay 0 and both widths are computed from
            ' zeros.
            If Not (String.IsNullOrWhiteSpace(Mehaba_N)) Then
                PNN = ConvertDegreesRegularToIrregular(Mehaba_N)
                PNE = ConvertDegreesRegularToIrregular(Mehaba_E)
                PSN = ConvertDegreesRegularToIrregular(Mehaba_S)
                PSE = ConvertDegreesRegularToIrregular(Mehaba_W)
            End If
            Dim WidthY As Double
            Dim WidthX As Double
            ' oneMile1852 is set to True again before each GetDistance call.
            Dim oneMile1852 As Boolean = True
            '南北方向
            WidthY = GetDistance(PNN, PNE, PSN, PNE, oneMile1852) * 1852

            ''東西方向（北）
            oneMile1852 = True
            ' Both points share latitude PNN, so the east-west width is measured along the north
            ' edge, while WidthY above keeps longitude PNE and runs along the east edge.
            WidthX = GetDistance(PNN, PNE, PNN, PSE, oneMile1852) * 1852

            ' Widths are shown with one decimal, e.g. 1234.56 becomes "1234.6".
            _parentForm.Text_KyoriY.Text = Format(WidthY, "0.0")
            _parentForm.Text_kyoriX.Text = Format(WidthX, "0.0")

            ' マウスが移動したとき、waypoint描画
            _parentForm._transparentDrawForm.RedrawForm()
        End Sub

    End Class

    ''' <summary>
    ''' Both the completion handler and the resize handler read and set this flag, so external is
    ''' added to the script only once for each control.
    ''' </summary>
    Public isMethodExecuted As Boolean
    Public Async Sub InitializeAsync()

        ' The WebView2 user data folder is kept under AppFPath and is created on first use.
        Dim cacheDir As String = IO.Path.Combine(AppFPath, "webview2cache")
        If Not IO.Directory.Exists(cacheDir) Then
            IO.Directory.CreateDirectory(cacheDir)
        End If

        ' WebView2 環境オブジェクトの準備が完了するのを待つ
        Dim env As CoreWebView2Environment = Await CoreWebView2Environment.CreateAsync(Nothing, cacheDir, Nothing)

        ' WebView2コントロールの初期化
        Await MyBase.EnsureCoreWebView2Async(env)

    End Sub


    ''' <summary>
    ''' ナビゲートを待つ(応答待ち)
    ''' </summary>
    ''' <returns>同期完了後状態を返す</returns>
    ''' <remarks></remarks>
    Public Async Function WaitNavigating() As Task(Of classWebView.NAVIGATE_STATUS)

        ' Resetting first means that a signal left over from an earlier navigation cannot end this
        ' wait.
        condition.Reset()
        ' The blocking wait runs on a pool thread, so the UI thread stays free to raise
        ' NavigationCompleted.
        Await Task.Run(Sub()
                           'Navigate完了イベントが発行されるまで待つ
                           Dim result As Boolean = condition.Wait(5000)
                           ' After 5000 ms without a signal the status becomes TimeoutError; a
                           ' completion that arrives later overwrites it.
                           If result = False Then
                               _NowStatus = classWebView.NAVIGATE_STATUS.TimeoutError
                           End If
                       End Sub)

        ' The result is whatever the status is after the wait: Complate, NavigateError or
        ' TimeoutError.
        Return NowStatus

    End Function

#End Region

End Class
