''' <summary>
''' Collects a new category or sub-category for the main form. LoadAdd resets the controls and fills
''' the dependency list before each showing, and the radio buttons and checkbox set the IsSubCata
''' and IsCataDeletable flags. btnAdd_Click checks the name, directory and dependency, then hands
''' everything to frmMain.FMain.CreateNewCatagory. Each failed check writes to the log and calls
''' clsCore.ErrHandler.Errorhandle with its own third argument (2 to 9), then returns and leaves the
''' form open. Only a successful add sets DialogResult to OK, which the Closed handler reads to tell
''' an add from a cancel.
''' </summary>
Public Class frmAdd
    ''' <summary>
    ''' True when the new entry is a sub-category. It picks which directory rules apply and whether
    ''' the dependency is checked, and it is passed on as the first argument of CreateNewCatagory.
    ''' </summary>
    Private IsSubCata As Boolean
    ''' <summary>
    ''' Mirrors chkDelete and is passed as the last argument of CreateNewCatagory.
    ''' </summary>
    Private IsCataDeletable As Boolean
    Private CataName As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ' Every close but a successful add is a cancel.
    Private Sub frmAdd_Close(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Closed
        If DialogResult <> Windows.Forms.DialogResult.OK Then frmMain.FMain.UpdateLog("Attempt to add catagory/sub-catagory canceled by user!")
    End Sub

    Private Sub radioCat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioCat.CheckedChanged
        cmbDependt.Enabled = False
        IsSubCata = False
    End Sub

    Private Sub radSubCat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSubCat.CheckedChanged
        cmbDependt.Enabled = True
        IsSubCata = True
    End Sub

    Private Sub chkDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDelete.CheckedChanged
        If chkDelete.Checked = True Then
            IsCataDeletable = True
        Else
            IsCataDeletable = False
        End If
    End Sub

    Public Sub LoadAdd(ByVal SelectedCata As Object)
        'NOTE: SelectedCata is to be the catagorey that was selected before we opened a new window this is so we can load it into the sub-categorey if it was a sub-catagorey 
        CataName = SelectedCata
        ' The form is shown again and again, so the last add's result is cleared.
        DialogResult = Windows.Forms.DialogResult.None
        ' The fields are reset along with the controls. Setting Checked to the value it already
        ' holds raises no CheckedChanged event, so the handlers cannot be relied on to restore
        ' them.
        IsSubCata = False
        cmbDependt.Items.Clear()
        ' "None" is always the first item and is selected, so a sub-category with no dependency
        ' still passes the Items.Contains check in btnAdd_Click.
        cmbDependt.Items.Add("None")
        cmbDependt.SelectedIndex = 0
        cmbDependt.Enabled = False
        radioCat.Checked = True
        chkDelete.Checked = True
        IsCataDeletable = True
        txtName.Clear()
        txtDir.Clear()
        ' A single space stands for no selection, and the first category is used instead.
        If SelectedCata = " " Then
            SelectedCata = clsCore.CataNames.Item(0)
        End If
        ' CataIsSubCata runs parallel to CataNames by index. "N/A" marks a top-level category; any
        ' other value is the parent's name, which replaces the selection, so the mods listed are
        ' the parent's.
        If clsCore.CataIsSubCata.Item(clsCore.CataNames.IndexOf(SelectedCata)) = "N/A" Then
            txtSubCatAdd.Text = SelectedCata
        Else
            txtSubCatAdd.Text = clsCore.CataIsSubCata.Item(clsCore.CataNames.IndexOf(SelectedCata))
            SelectedCata = txtSubCatAdd.Text
        End If
        ' numsel is the position of the current ModsCata entry and indexes the parallel ModsName
        ' list.
        Dim numsel As Double = 0
        Dim cataEnu As System.Collections.IEnumerator = clsCore.ModsCata.GetEnumerator
        While (cataEnu.MoveNext())
            ' Mods in the resolved category and mods whose category is "N/A" are both offered. A
            ' mod named "N/A" is left out either way.
            If cataEnu.Current = clsCore.CataNames.Item(clsCore.CataNames.IndexOf(SelectedCata)) Then
                If clsCore.ModsName.Item(numsel) = "N/A" Then
                    Console.WriteLine("Skipped Mod")
                Else
                    cmbDependt.Items.Add(clsCore.ModsName.Item(numsel))
                End If
            End If
            If cataEnu.Current = "N/A" Then
                If clsCore.ModsName.Item(numsel) = "N/A" Then
                    Console.WriteLine("Skipped Mod")
                Else
                    cmbDependt.Items.Add(clsCore.ModsName.Item(numsel))
                End If
            End If
            ' The counter advances for every entry, even skipped ones, so it stays aligned with
            ' ModsName.
            numsel = numsel + 1
        End While
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim enu As System.Collections.IEnumerator
        enu = clsCore.CataNames.GetEnumerator()
        ' The new name must not exactly match any existing category name.
        While (enu.MoveNext())
            If txtName.Text = enu.Current Then
                frmMain.FMain.UpdateLog("!!!ERROR!!! - New Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 2, True)
                Exit Sub
            End If
        End While
        'Check if new cata/subcata name is already being used
        If txtName.Text = "" Or txtName.Text = " " Then
            ' Only an empty name or a single space is rejected here; other blank text passes.
            frmMain.FMain.UpdateLog("!!!ERROR!!! - New Catagory/Sub-Catagory Not Vaild! - See Error Window!")
            clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 8, True)
            Exit Sub
        End If
        'Check if the name is empty
        enu = clsCore.CataFolders.GetEnumerator()
        ' The directory must not exactly match any existing category folder.
        While (enu.MoveNext())
            If txtDir.Text = enu.Current Then
                frmMain.FMain.UpdateLog("!!!ERROR!!! - New Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 3, True)
                Exit Sub
            End If
        End While
        'Check if new cata/subcata directory is already being used
        If txtDir.Text = "" Or txtDir.Text = " " Then
            frmMain.FMain.UpdateLog("!!!ERROR!!! - New Catagory/Sub-Catagory Not Vaild! - See Error Window!")
            clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 9, True)
            Exit Sub
        End If
        'Check if the directory is empty
        If IsSubCata = True Then
            ' A sub-category directory must not start with a backslash and must end with one, so
            ' "Sub\" passes while "\Sub\" fails with argument 4.
            If txtDir.Text.StartsWith("\") Then
                frmMain.FMain.UpdateLog("!!!ERROR!!! - New Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 4, True)
                Exit Sub
            End If
            If txtDir.Text.EndsWith("\") Then
            Else
                frmMain.FMain.UpdateLog("!!!ERROR!!! - New Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 5, True)
                Exit Sub
            End If
        Else
            ' A top-level directory must both start and end with a backslash, so "\Top\" passes
            ' and "Top\" fails with argument 6.
            If txtDir.Text.StartsWith("\") Then
            Else
                frmMain.FMain.UpdateLog("!!!ERROR!!! - New Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 6, True)
                Exit Sub
            End If
            If txtDir.Text.EndsWith("\") Then
            Else
                frmMain.FMain.UpdateLog("!!!ERROR!!! - New Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 5, True)
                Exit Sub
            End If
        End If
        'Check the validity of the directory based on what type of cata it is
        If IsSubCata = True Then
            ' cmbDependt.Text may be typed rather than picked, so it must match one of the items
            ' LoadAdd added, "None" included.
            If cmbDependt.Items.Contains(cmbDependt.Text) Then
            Else
                frmMain.FMain.UpdateLog("!!!ERROR!!! - New Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 7, True)
                Exit Sub
            End If
        End If
        'Check if the dependency is vaild
        Console.WriteLine("IS OK!:)")
        frmMain.FMain.UpdateLog("New Catagory/Sub-Catagory is vaild! Proceeding to create!")
        ' txtSubCatAdd holds the category LoadAdd resolved: a selected sub-category gives its parent.
        frmMain.FMain.CreateNewCatagory(IsSubCata, txtName.Text, txtDir.Text, txtSubCatAdd.Text, cmbDependt.Text, IsCataDeletable)
        'Create the new catagory/sub-catagory
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
