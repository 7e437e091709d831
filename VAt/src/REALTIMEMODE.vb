''' <summary>
''' Mirrors the real-time mode radio choice onto the main form's SplitContainer_Picture second panel
''' by calling the main form's ToolStripButton_VisibleConter_Click handler only when the panel's
''' collapsed state does not match the chosen mode.
''' </summary>
Public Class realtimemode

    Private Sub Realtimemode_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub


    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_RTM_Bathy.CheckedChanged
        ' The bathy choice acts only while checkButton_ZidoSelf is checked, and the discharge
        ' choice has no such condition.
        If _MainForm.checkButton_ZidoSelf.Checked = True AndAlso Me.Radio_RTM_Bathy.Checked = True Then

            If _MainForm.SplitContainer_Picture.Panel2Collapsed = False Then

                _MainForm.ToolStripButton_VisibleConter_Click(sender, e)

            End If
        End If

    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_RTM_Dischage.CheckedChanged
        If Me.Radio_RTM_Dischage.Checked Then

            If _MainForm.SplitContainer_Picture.Panel2Collapsed = True Then

                _MainForm.ToolStripButton_VisibleConter_Click(sender, e)

            End If
        End If

    End Sub
End Class
