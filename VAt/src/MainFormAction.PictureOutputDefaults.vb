' Sets application defaults in two independent routines. One replaces the picture output options
' with a new object that has every content and vector output flag switched on. The other writes
' per-user registry values so the WebBrowser control in this executable uses IE11 emulation.
Imports Microsoft.Win32
Partial Public Module MainFormAction

    ''' <summary>
    ''' 画像出力オプションを初期化する関数
    ''' </summary>
    Public Sub InitializePictureOutputInfoClass()
        ' A new instance is assigned, so any option not set below keeps the class's own default.
        PictureOutputInfo = New PictureOutputInfoClass
        With PictureOutputInfo
            .OutputExtention = 1
            .IsSelectOutputConN = True
            .IsSelectOutputConE = True
            .IsSelectOutputConMag = True
            .IsSelectOutputConSw = True
            .IsSelectOutputConVertical = True
            .IsSelectOutputConErr = True
            .IsSelectOutputConPg = True
            .IsSelectOutputConCor = True
            .IsSelectOutputConEI = True
            .IsSelectOutputConAbt = True
            .IsSelectOutputConFlux = True
            .IsSelectOutputConFluxFloat = True

            .IsSelectOutputVecTrack = True
            .IsSelectOutputVecTimeseries = True

        End With
    End Sub
    ''' <summary>
    ''' VAtの初期設定（デフォルト設定）を行う関数
    ''' </summary>
    Public Sub InitializeRegistry()
        Dim ieKey As RegistryKey = Nothing
        Try
            ' 現在のユーザーのキーにFEATURE_BROWSER_EMULATIONキーを作成する
            ieKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
            ' Values are keyed by executable file name, covering both the plain exe and its Visual
            ' Studio hosting-process name.
            Dim exeName As String = My.Application.Info.AssemblyName & ".exe"
            Dim exeName2 As String = My.Application.Info.AssemblyName & ".vshost.exe"
            ' WebBrowser起動時指定値：(int)WebBrowserEmulationVersionEm.IE11　のコード値
            ieKey.SetValue(exeName, 11000)
            ieKey.SetValue(exeName2, 11000)
        Catch ex As Exception
            ' Failures are only logged; the caller gets no signal.
            WriteLog(ex)
        Finally
            ' The key stays Nothing if CreateSubKey threw.
            If ieKey IsNot Nothing Then
                ieKey.Dispose()
                ieKey = Nothing
            End If
        End Try
    End Sub


End Module
