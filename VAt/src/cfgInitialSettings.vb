''' <summary>
''' Settings form that loads stored values into its controls when shown and writes them back on
''' save.
''' </summary>
Public Class cfgInitialSettings
    Private Sub configInitialSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call configInitialSettingsAction.Item2UI()
    End Sub

    Private Sub Button_Hozon_Click(sender As Object, e As EventArgs) Handles Button_Hozon.Click
        ' Values are written back before closing and handing focus to the main form.
        Call configInitialSettingsAction.UI2Item()
        Me.Close()
        My.Forms._MainForm.Activate()
    End Sub

    Private Sub RadioButton_UseConfig_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_UseConfig.CheckedChanged

    End Sub
End Class
