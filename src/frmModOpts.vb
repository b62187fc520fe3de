Public Class frmModOpts

    ''' <summary>
    ''' Closing the window another way than Continue also reports the option shown in the list.
    ''' </summary>
    Private Sub frmModOpts_Exit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            frmMain.FMain.UpdateLog("Mod Option: " + cmbModOptions.Text + " Picked!")
            frmMain.CCore.PickedModOpt(cmbModOptions.Text)
        End If
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        frmMain.FMain.UpdateLog("Mod Option: " + cmbModOptions.Text + " Picked!")
        frmMain.CCore.PickedModOpt(cmbModOptions.Text)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Sub LoadModOpts()
        ' The form is shown again and again, so the last Continue is cleared.
        Me.DialogResult = Windows.Forms.DialogResult.None
        Me.cmbModOptions.Items.Clear()
        For Each Option1 In clsCore.ModOpts
            Me.cmbModOptions.Items.Add(Option1)
        Next
        ' ModOpts must hold at least one option; setting index 0 on an empty list throws.
        Me.cmbModOptions.SelectedIndex = 0
    End Sub
End Class
