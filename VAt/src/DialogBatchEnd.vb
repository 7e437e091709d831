Public Class DialogBatchEnd
    Private Sub DialogBatchEnd_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' A box is enabled only for the pictures that the output settings select, and the enabled
        ' boxes come up ticked. Enabled must be set before Checked reads it.
        DialogBatchEndAction.ChangePictureSelectCheckBoxEnabled()
        DialogBatchEndAction.ChangePictureSelectCheckBoxChecked()
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
