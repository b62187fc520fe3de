' Provides a settings dialog for the paths to the demo and retail Empire at War executables and
' for a log-saving flag, keeping its values in shared fields on clsCore. Each path box holds
' either a file path or a fixed placeholder sentence, and every handler tells these apart by exact
' string comparison. Shared path fields use "N/A" where the box shows the placeholder, and
' cfgfload turns one into the other. The edit buttons fill a box from the registry or a file
' picker, and Button1 copies the boxes back to clsCore, sets the usable flags, saves through the
' main form and picks which run menu item to show.
Imports Microsoft.Win32
Imports System.IO
Public Class frmCFG
    Inherits System.Windows.Forms.Form
    'variables
    Dim regkey As RegistryKey

#Region "Site code"

    Private Sub frmCFG_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closes without copying the text boxes, though the edit handlers may already have written
        ' EAWDPath or EAWPath directly.
        Me.Close()
    End Sub

    Private Sub bttnDPEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnDPEdit.Click
        If txtDemoPath.Text = "Demo Version Not Installed/Specified" Then
            If MessageBox.Show("Would you like the mod manager to try and locate the path information automaticly?" & vbCrLf & "(If no you will be prompted to do so your self)", "Find EAW Demo Path Confirmation Dialog", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' OpenSubKey returns Nothing when the key is absent, so the GetValue call below
                ' throws and control drops into the Catch, which opens the file picker instead.
                regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\LucasArts\Star Wars Empire at War Demo\1.0\")
                Try
                    clsCore.EAWDPath = regkey.GetValue("ExePath")
                Catch ex As Exception
                    frmMain.FMain.UpdateLog("!!!ERROR!!! - Retriving Empire At War Registrey Information - See Error Window!")
                    ' Passes 17 as the second number here, while the retail handler passes 18.
                    clsCore.ErrHandler.Errorhandle(ex.Message, 65, 17, False)
                    Console.WriteLine(ex.Message)
                    file_DemoPath.InitialDirectory = clsCore.appDir
                    file_DemoPath.ShowDialog()
                End Try
                ' Closes only when a key was actually opened; after a failed lookup regkey is
                ' Nothing.
                If regkey IsNot Nothing Then
                    regkey.Close()
                End If
                ' "N/A" means no path, so only a different stored value replaces the placeholder
                ' in the box.
                If clsCore.EAWDPath <> "N/A" Then
                    txtDemoPath.Text = clsCore.EAWDPath
                End If
            Else
                file_DemoPath.InitialDirectory = clsCore.appDir
                file_DemoPath.ShowDialog()
            End If
        Else
            ' Existence is checked on the text box, which holds a path just picked in the file picker.
            If File.Exists(txtDemoPath.Text) = True Then
                ' Preselects the current executable so the picker opens on it.
                file_DemoPath.InitialDirectory = txtDemoPath.Text
                file_DemoPath.FileName = txtDemoPath.Text
                file_DemoPath.ShowDialog()
            Else
                If MessageBox.Show("The Demo Path/Exe specified does not appear to exist! Would you like to change the path/exe?" & vbCrLf & "(If no the mod manager will no longer use the demo version of empire at war.)", "EAW Demo Path Not Found Dialog", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    file_DemoPath.InitialDirectory = txtDemoPath.Text
                    file_DemoPath.FileName = txtDemoPath.Text
                    file_DemoPath.ShowDialog()
                Else
                    ' Declining resets both the box and the shared field, so Button1 will then
                    ' mark the demo unusable.
                    txtDemoPath.Text = "Demo Version Not Installed/Specified"
                    clsCore.EAWDPath = "N/A"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' FileOk fires only on confirmation, so a cancelled picker leaves the box unchanged.
    ''' </summary>
    Private Sub file_DemoPath_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles file_DemoPath.FileOk
        txtDemoPath.Text = file_DemoPath.FileName
    End Sub

    ''' <summary>
    ''' For example, with both boxes holding real paths, both usable flags become True and MI_Run2
    ''' replaces MI_Run; with the demo box on its placeholder, DemoUseable is False and MI_Run is
    ''' shown instead.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If txtDemoPath.Text = "Demo Version Not Installed/Specified" Then
            clsCore.DemoUseable = False
        Else
            clsCore.EAWDPath = txtDemoPath.Text
            clsCore.DemoUseable = True
        End If
        If txtFullPath.Text = "Full Version Not Installed/Specified" Then
            clsCore.RetailUseable = False
        Else
            clsCore.EAWPath = txtFullPath.Text
            clsCore.RetailUseable = True
        End If
        ' Runs after the shared fields and flags are set, so the save sees the new values.
        frmMain.FMain.SaveonQuit()
        frmMain.FMain.UpdateLog("eawmm.cfg updated and saved!")
        If clsCore.DemoUseable = True And clsCore.RetailUseable = True Then
            frmMain.FMain.MI_Run.Enabled = False
            frmMain.FMain.MI_Run.Visible = False
            frmMain.FMain.MI_Run2.Enabled = True
            frmMain.FMain.MI_Run2.Visible = True
        Else
            frmMain.FMain.MI_Run.Enabled = True
            frmMain.FMain.MI_Run.Visible = True
            frmMain.FMain.MI_Run2.Enabled = False
            frmMain.FMain.MI_Run2.Visible = False
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the shared flag at once rather than waiting for Button1, so the change stands even if
    ''' the dialog is closed with Button2.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            clsCore.SaveLog = True
        Else
            clsCore.SaveLog = False
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the demo handler, but using the retail registry key, file_FullPath, txtFullPath
    ''' and EAWPath.
    ''' </summary>
    Private Sub bttnFPEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnFPEdit.Click
        If txtFullPath.Text = "Full Version Not Installed/Specified" Then
            If MessageBox.Show("Would you like the mod manager to try and locate the path information automaticly?" & vbCrLf & "(If no you will be prompted to do so your self)", "Find EAW Retail Path Confirmation Dialog", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\LucasArts\Star Wars Empire at War\1.0\")
                Try
                    clsCore.EAWPath = regkey.GetValue("ExePath")
                Catch ex As Exception
                    frmMain.FMain.UpdateLog("!!!ERROR!!! - Retriving Empire At War Registrey Information - See Error Window!")
                    clsCore.ErrHandler.Errorhandle(ex.Message, 65, 18, False)
                    Console.WriteLine(ex.Message)
                    file_FullPath.InitialDirectory = clsCore.appDir
                    file_FullPath.ShowDialog()
                End Try
                If regkey IsNot Nothing Then
                    regkey.Close()
                End If
                If clsCore.EAWPath <> "N/A" Then
                    txtFullPath.Text = clsCore.EAWPath
                End If
            Else
                file_FullPath.InitialDirectory = clsCore.appDir
                file_FullPath.ShowDialog()
            End If
        Else
            If File.Exists(txtFullPath.Text) = True Then
                file_FullPath.InitialDirectory = txtFullPath.Text
                file_FullPath.FileName = txtFullPath.Text
                file_FullPath.ShowDialog()
            Else
                If MessageBox.Show("The Retail Path/Exe specified does not appear to exist! Would you like to change the path/exe?" & vbCrLf & "(If no the mod manager will no longer use the retail version of empire at war.)", "EAW Retail Path Not Found Dialog", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    file_FullPath.InitialDirectory = txtFullPath.Text
                    file_FullPath.FileName = txtFullPath.Text
                    file_FullPath.ShowDialog()
                Else
                    txtFullPath.Text = "Full Version Not Installed/Specified"
                    clsCore.EAWPath = "N/A"
                End If
            End If
        End If
    End Sub

#End Region

#Region "Load cfg file"

    ''' <summary>
    ''' Only has an effect after the boxes have been filled from stored values; it turns a stored
    ''' "N/A" into the placeholder sentence the handlers test for.
    ''' </summary>
    Sub cfgfload()
        If txtFullPath.Text = "N/A" Then
            txtFullPath.Text = "Full Version Not Installed/Specified"
        End If
        If txtDemoPath.Text = "N/A" Then
            txtDemoPath.Text = "Demo Version Not Installed/Specified"
        End If
    End Sub

#End Region

    ''' <summary>
    ''' As with the demo picker, only a confirmed choice reaches the box.
    ''' </summary>
    Private Sub file_FullPath_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles file_FullPath.FileOk
        txtFullPath.Text = file_FullPath.FileName
    End Sub
End Class
