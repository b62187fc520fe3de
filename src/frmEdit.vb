' A dialog for editing an existing category or sub-category. LoadAdd fills the controls from the
' parallel lists in clsCore at the index of the chosen name and records the shared state: the
' loaded name, whether it is a sub-category, and whether it may be deleted. btnAdd_Click checks
' the edited name, folder and dependency against those lists, then passes old and new values to
' frmMain.FMain.EditCatagory and sets DialogResult to OK. LoadAdd must run before each showing,
' since the handlers rely on the state it sets.
Partial Public Class frmEdit

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Set by LoadAdd. It decides which folder format btnAdd_Click requires and whether a
    ''' dependency must be chosen.
    ''' </summary>
    Dim IsSubCata As Boolean
    ''' <summary>
    ''' Starts from the stored CataNotDelete flag, then follows chkDelete, and is handed to
    ''' EditCatagory.
    ''' </summary>
    Dim IsCataDeletable As Boolean
    ''' <summary>
    ''' The name the entry had when loaded. btnAdd_Click uses it to find the entry's index even
    ''' after txtName has been changed.
    ''' </summary>
    Dim CataName As String
    ' Every close but a successful edit is a cancel.
    Private Sub frmEdit_Close(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then frmMain.FMain.UpdateLog("Attempt to edit catagory/sub-catagory canceled by user!")
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Public Sub LoadAdd(ByVal SelectedCata As Object)
        CataName = SelectedCata
        ' The form is shown again and again, so the last edit's result is cleared.
        Me.DialogResult = Windows.Forms.DialogResult.None
        ' The same index i reads CataIsSubCata, CataNotDelete, CataNames, CataFolders and
        ' CataSubDepend, so those lists must stay aligned.
        Dim i As Double = clsCore.CataNames.IndexOf(SelectedCata)
        ' "N/A" marks a top-level category. Any other value is the parent category's name, which
        ' the sub-category branch below looks up in CataNames.
        If clsCore.CataIsSubCata(i) = "N/A" Then
            IsSubCata = False
            cmbDependt.Enabled = False
        Else
            IsSubCata = True
            cmbDependt.Enabled = True
        End If
        cmbDependt.Items.Clear()
        ' "None" is always item 0, so SelectedIndex 0 means no dependency.
        cmbDependt.Items.Add("None")
        chkDelete.Checked = True
        ' Changing Checked raises chkDelete_CheckedChanged, which sets IsCataDeletable to the same
        ' value assigned here.
        If clsCore.CataNotDelete(i) = True Then
            IsCataDeletable = False
            chkDelete.Checked = False
        Else
            IsCataDeletable = True
            chkDelete.Checked = True
        End If
        txtName.Text = clsCore.CataNames(i)
        txtDir.Text = clsCore.CataFolders(i)
        Dim cataEnu As IEnumerator
        Dim numsel As Double = 0
        ' ModsCata and ModsName run in parallel. numsel follows the enumerator so that the same
        ' position can be read from ModsName.
        cataEnu = clsCore.ModsCata.GetEnumerator
        ' A top-level category lists every mod filed under it or under "N/A", and skips mods named
        ' "N/A". For example, ModsCata {"Maps","N/A","Tools"} with ModsName {"A","B","C"} and
        ' "Maps" selected gives None, A, B.
        If IsSubCata = False Then
            While cataEnu.MoveNext
                If cataEnu.Current = clsCore.CataNames(clsCore.CataNames.IndexOf(SelectedCata)) Then
                    If clsCore.ModsName(numsel) = "N/A" Then
                        Console.WriteLine("Skipped Mod")
                    Else
                        cmbDependt.Items.Add(clsCore.ModsName(numsel))
                    End If
                End If
                If cataEnu.Current = "N/A" Then
                    If clsCore.ModsName(numsel) = "N/A" Then
                        Console.WriteLine("Skipped Mod")
                    Else
                        cmbDependt.Items.Add(clsCore.ModsName(numsel))
                    End If
                End If
                numsel = numsel + 1
            End While
        Else
            ' A sub-category lists mods filed under its parent category instead of under itself,
            ' plus those under "N/A".
            While cataEnu.MoveNext
                If cataEnu.Current = clsCore.CataNames(clsCore.CataNames.IndexOf(clsCore.CataIsSubCata(i))) Then
                    If clsCore.ModsName(numsel) = "N/A" Then
                        Console.WriteLine("Skipped Mod")
                    Else
                        cmbDependt.Items.Add(clsCore.ModsName(numsel))
                    End If
                End If
                If cataEnu.Current = "N/A" Then
                    If clsCore.ModsName(numsel) = "N/A" Then
                        Console.WriteLine("Skipped Mod")
                    Else
                        cmbDependt.Items.Add(clsCore.ModsName(numsel))
                    End If
                End If
                numsel = numsel + 1
            End While
        End If
        If IsSubCata = False Then
            cmbDependt.SelectedIndex = 0
        Else
            ' A stored "N/A" selects None. Otherwise the stored name is selected; if it is not
            ' among the items, Items.IndexOf returns -1 and nothing is selected.
            If clsCore.CataSubDepend(i) = "N/A" Then
                cmbDependt.SelectedIndex = 0
            Else
                cmbDependt.SelectedIndex = cmbDependt.Items.IndexOf(clsCore.CataSubDepend(i))
            End If
        End If
    End Sub


    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim enu As IEnumerator
        ' An unchanged name skips all checks. A changed one must not equal any existing category
        ' name and must not be empty or a single space.
        If txtName.Text = clsCore.CataNames(clsCore.CataNames.IndexOf(CataName)) Then
        Else
            enu = clsCore.CataNames.GetEnumerator
            While enu.MoveNext 'is catagorey name allready taken?
                If txtName.Text = enu.Current Then
                    frmMain.FMain.UpdateLog("!!!ERROR!!! - Changes Made To Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                    clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 2, True)
                    Exit Sub
                End If
            End While
            If txtName.Text = "" Or txtName.Text = " " Then
                frmMain.FMain.UpdateLog("!!!ERROR!!! - Changes Made To Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 8, True)
                Exit Sub
            End If
        End If

        ' An unchanged folder skips all checks, including the format rules. A changed one must be
        ' unique and non-blank.
        If txtDir.Text = clsCore.CataFolders(clsCore.CataNames.IndexOf(CataName)) Then
        Else
            enu = clsCore.CataFolders.GetEnumerator
            While enu.MoveNext
                If txtDir.Text = enu.Current Then
                    frmMain.FMain.UpdateLog("!!!ERROR!!! - Changes Made To Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                    clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 3, True)
                    Exit Sub
                End If
            End While
            If txtDir.Text = "" Or txtDir.Text = " " Then
                frmMain.FMain.UpdateLog("!!!ERROR!!! - Changes Made To Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 9, True)
                Exit Sub
            End If
            ' Sub-category folders must be relative and end in a backslash, such as "maps\".
            ' Top-level folders must both start and end with one, such as "\maps\".
            If IsSubCata = True Then 'is sub catagory
                If txtDir.Text.StartsWith("\") = True Then
                    frmMain.FMain.UpdateLog("!!!ERROR!!! - Changes Made To Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                    clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 4, True)
                    Exit Sub
                Else
                    If txtDir.Text.EndsWith("\") = True Then
                    Else
                        frmMain.FMain.UpdateLog("!!!ERROR!!! - Changes Made To Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                        clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 5, True)
                        Exit Sub
                    End If
                End If
            Else
                If txtDir.Text.StartsWith("\") = True Then
                    If txtDir.Text.EndsWith("\") = True Then
                    Else
                        frmMain.FMain.UpdateLog("!!!ERROR!!! - Changes Made To Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                        clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 5, True)
                        Exit Sub
                    End If
                Else
                    frmMain.FMain.UpdateLog("!!!ERROR!!! - Changes Made To Catagory/Sub-Catagory Not Vaild! - See Error Window!")
                    clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 6, True)
                    Exit Sub
                End If

            End If
        End If
        ' Only sub-categories are checked here. The combo text must exactly equal one of the
        ' listed items, so text that matches no listed mod is rejected.
        If IsSubCata = True Then
            If cmbDependt.Items.Contains(cmbDependt.Text) = True Then
            Else
                clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 7, True)
                Exit Sub
            End If
        End If
        Console.WriteLine("IS OK!:)")
        frmMain.FMain.UpdateLog("Changes made to catagory/sub-catagory are vaild! Procedeeing...")
        ' The old CataName tells EditCatagory which entry to change, while txtName and txtDir
        ' carry the new values.
        frmMain.FMain.EditCatagory(IsSubCata, txtName.Text, txtDir.Text, CataName, cmbDependt.Text, IsCataDeletable)
        ' OK is set only after every check passes, so the Closed handler logs any other close as a
        ' cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub chkDelete_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDelete.CheckedChanged
        ' Keeps the flag given to EditCatagory in step with the checkbox, including changes
        ' LoadAdd makes to it.
        If chkDelete.Checked = True Then
            IsCataDeletable = True
        Else
            IsCataDeletable = False
        End If
    End Sub
End Class
