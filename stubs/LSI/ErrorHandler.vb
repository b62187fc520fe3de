' Stand-in for the maker's error-handling library (LSI.ErrorHandler), which no registry serves.
' Errorhandle shows the error window, modal, with the message and the error code it is given.
Public Class ErrorHandler

    Public Sub Errorhandle(ByVal message As String, ByVal style As Integer, ByVal code As Integer, ByVal isCustomMessage As Boolean)
        Dim window As New Form
        Dim text As New Label
        Dim ok As New Button
        window.Text = "Error"
        window.FormBorderStyle = FormBorderStyle.FixedDialog
        window.StartPosition = FormStartPosition.CenterScreen
        window.ClientSize = New Size(420, 150)
        window.MinimizeBox = False
        window.MaximizeBox = False
        If isCustomMessage Then
            text.Text = message
        Else
            text.Text = "An error occurred: " & message
        End If
        text.Text = text.Text & vbCrLf & vbCrLf & "Error Code: " & code
        text.SetBounds(12, 12, 396, 90)
        ok.Text = "OK"
        ok.DialogResult = DialogResult.OK
        ok.SetBounds(170, 110, 80, 28)
        window.Controls.Add(text)
        window.Controls.Add(ok)
        window.AcceptButton = ok
        window.ShowDialog()
        window.Dispose()
    End Sub

End Class
