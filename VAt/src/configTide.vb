' Form handlers that let the user choose a target file and pass tide calculations to _mdlcalcTide;
' a single run requires a chosen path, the batch run does not, and closing only hides the form.
Option Explicit On
Option Compare Binary
Option Strict On


Public Class configTide

#Region "フォームに関するもの"

    '探すボタン
    Private Sub FileSearchButton_Click(sender As Object, e As EventArgs) Handles FileSearchButton.Click

        Using file_dialog = New OpenFileDialog

            file_dialog.Filter = My.Resources.TEXT_OUTPUT_Harmonic_fileSearchForm

            ' A cancelled dialog returns before Run00_ReadJousuu, so reading happens only after a
            ' file has been chosen.
            If file_dialog.ShowDialog() <> DialogResult.OK Then
                Return
            Else
                TargetFileTextBox.Text = file_dialog.FileName
            End If

        End Using


        _mdlcalcTide.Run00_ReadJousuu(0)
    End Sub
#End Region

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        '「計算開始」-----------------------------------------------
        If Me.TargetFileTextBox.Text <> "" Then
            _mdlcalcTide.calcTide_single()
        End If
    End Sub

    ''' <summary>
    ''' Hides rather than closes, so this instance keeps its entered path for reuse.
    ''' </summary>
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        '「閉じる」
        Me.Hide()
        _MainForm.Activate()

    End Sub

    Private Sub ExecuteButton_Click(sender As Object, e As EventArgs) Handles ExecuteButton.Click
        '「Text一括」
        _mdlcalcTide.calcTide_ALL()

    End Sub
End Class
