''' <summary>
''' Confirms a batch run: on load it prepares this run's settings pattern and shows the target count
''' through DialogBatchStartAction; Execute commits the pattern and returns OK, while Cancel returns
''' Cancel.
''' </summary>
Public Class DialogBatchStart
    Private Sub DialogBatchStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '今回の測定のための設定パターンをイニシャライズ
        DialogBatchStartAction.GetInitializeSettingsPattern()
        'Batch対象の数を表示
        DialogBatchStartAction.DisplayBatchTargetCount()
    End Sub

    ''' <summary>
    ''' Skips SetInitializeSettingsPattern, which only the Execute path calls.
    ''' </summary>
    Private Sub Button_Cansel_Click(sender As Object, e As EventArgs) Handles Button_Cansel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button_ExecuteStart_Click(sender As Object, e As EventArgs) Handles Button_ExecuteStart.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        DialogBatchStartAction.SetInitializeSettingsPattern()
        Me.Close()
    End Sub
End Class
