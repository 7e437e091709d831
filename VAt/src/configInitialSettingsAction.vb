''' <summary>
''' 初期設定画面（cfgInitialSettings）のコントロールと Pblc.InitialSettingsFormInfo の値をやり取りする。
''' </summary>
Module configInitialSettingsAction

    ''' <summary>
    ''' InitialSettingsFormInfo の内容を画面（cfgInitialSettings）に表示する
    ''' </summary>
    Public Sub Item2UI()
        ' Item2UI and UI2Item mirror each other field for field, so a new setting needs a line in
        ' both for it to be shown and also saved.
        With Pblc.InitialSettingsFormInfo
            ' 起動時の動作
            cfgInitialSettings.RadioButton_ResetDefault.Checked = (.StartupAction = StartupActionType.Reset)
            ' If StartupAction equals neither value, both buttons are left unchecked, and UI2Item
            ' then writes no new start-up value.
            cfgInitialSettings.RadioButton_PreviewExitValue.Checked = (.StartupAction = StartupActionType.PreviewExitSettings)
            ' 設定ファイルの扱い
            cfgInitialSettings.RadioButton_UseConfig.Checked = .UseConfig
            cfgInitialSettings.RadioButton_SettingsLock.Checked = .SettingsLock

            cfgInitialSettings.CheckBox_DepthAutoJudgement.Checked = .DepthAutoJudgement
            cfgInitialSettings.CheckBox_LayerThicknessFixed.Checked = .LayerThicknessFixed
            ' The control takes 1 to 9999; a stored value outside that range throws here.
            cfgInitialSettings.NumericUpDown_FileLimitSize.Value = .FileLimitSize
            ' 追跡優先順位　0:BT 1:GGA
            cfgInitialSettings.RadioButton_TrackPriority_BT.Checked = (.TrackPriority = TrackPriorityType.BT)
            ' As with the start-up buttons, a TrackPriority that matches neither value leaves both
            ' buttons unchecked.
            cfgInitialSettings.RadioButton_TrackPriority_GGA.Checked = (.TrackPriority = TrackPriorityType.GGA)
        End With
    End Sub

    ''' <summary>
    ''' 画面（cfgInitialSettings）の値を InitialSettingsFormInfo に反映し、次の起動で読み直せるよう
    ''' Pblc.InfInitialSettingsFormPath に保存する（保存ボタンから呼ばれる）
    ''' </summary>
    Public Sub UI2Item()
        With Pblc.InitialSettingsFormInfo
            ' Neither start-up button checked keeps the stored value.
            Select Case True
                Case cfgInitialSettings.RadioButton_ResetDefault.Checked
                    .StartupAction = StartupActionType.Reset
                Case cfgInitialSettings.RadioButton_PreviewExitValue.Checked
                    .StartupAction = StartupActionType.PreviewExitSettings
            End Select
            .UseConfig = cfgInitialSettings.RadioButton_UseConfig.Checked
            .SettingsLock = cfgInitialSettings.RadioButton_SettingsLock.Checked

            .DepthAutoJudgement = cfgInitialSettings.CheckBox_DepthAutoJudgement.Checked
            .LayerThicknessFixed = cfgInitialSettings.CheckBox_LayerThicknessFixed.Checked
            ' CInt rounds a fractional Decimal to the nearest integer, sending halves to the even
            ' neighbour, so 2.5 is stored as 2.
            .FileLimitSize = CInt(cfgInitialSettings.NumericUpDown_FileLimitSize.Value)

            ' With neither track button checked, TrackPriority keeps its stored value, just as
            ' StartupAction does above.
            Select Case True
                Case cfgInitialSettings.RadioButton_TrackPriority_BT.Checked
                    .TrackPriority = TrackPriorityType.BT
                Case cfgInitialSettings.RadioButton_TrackPriority_GGA.Checked
                    .TrackPriority = TrackPriorityType.GGA
            End Select
        End With

        ' The write has to come after the With block so the file gets the values just read from
        ' the form; it runs on every call, even when nothing changed.
        myFnc.Item2File(Pblc.InfInitialSettingsFormPath, Pblc.InitialSettingsFormInfo)
    End Sub

End Module
