Partial Public Module MainFormAction

    ''' <summary>
    ''' ライセンスが無いとき（fragLisence = False）、ファイルの読み込み後と流量画面を開いたときに呼ばれる。
    ''' メイン画面と開いている流量画面のタイトルにデモモードであることを出す。
    ''' ライセンスで止めている機能（画像の保存・コピー、流量ログ）はそのまま止めておく。
    ''' </summary>
    Public Sub DemoMode()
        Dim caution As String = My.Resources.TEXT_MESSAGE_CAUTION_demomode1
        Dim targets As New List(Of Form)
        targets.Add(_MainForm)
        ' Every open cfgDischarge form is collected along with the main form, so they all get the
        ' same suffix.
        targets.AddRange(Application.OpenForms.OfType(Of cfgDischarge)())
        For Each frm As Form In targets
            ' The suffix check lets repeated calls leave a title unchanged once it already ends
            ' with the caution text.
            If Not frm.Text.EndsWith(caution) Then
                frm.Text = String.Format("{0} - {1}", frm.Text, caution)
            End If
        Next
    End Sub

End Module
