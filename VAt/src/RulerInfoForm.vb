''' <summary>
''' Closing the window unchecks the main form's ruler button and ends ruler line selection.
''' </summary>
Public Class RulerInfoForm
    Private Sub RulerInfoForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        _MainForm.Button_ShowRuler.Checked = False
        _trackPointForm.EndRulerLineSelect()

    End Sub
End Class
