Public Class frmModOpts

    ''' <summary>
    ''' Closing the window also reports the option shown in the list.
    ''' </summary>
    Private Sub frmModOpts_Exit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        frmMain.FMain.UpdateLog("Mod Option: " + cmbModOptions.Text + " Picked!")
        frmMain.CCore.PickedModOpt(cmbModOptions.Text)
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        frmMain.FMain.UpdateLog("Mod Option: " + cmbModOptions.Text + " Picked!")
        frmMain.CCore.PickedModOpt(cmbModOptions.Text)
        Me.Close()
    End Sub
    Sub LoadModOpts()
        Me.cmbModOptions.Items.Clear()
        For Each Option1 In clsCore.ModOpts
            Me.cmbModOptions.Items.Add(Option1)
        Next
        ' ModOpts must hold at least one option; setting index 0 on an empty list throws.
        Me.cmbModOptions.SelectedIndex = 0
    End Sub
End Class
