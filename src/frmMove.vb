' Lets the user move a mod or a sub-category to a new place in the category tree. LoadMove must
' run before the form is shown: it records the item, decides whether it is a sub-category or a
' mod, and fills both combo boxes from clsCore's parallel lists. Choosing a category rebuilds the
' sub-category list with that category's children. btnMove_Click rejects any move that leaves the
' item where it is, and otherwise hands the item and the chosen targets to frmMain.MoveNode.
Imports Microsoft.Win32
Public Class frmMove
    ''' <summary>
    ''' These three fields are set by LoadMove and read by btnMove_Click; issubcata and ismod are
    ''' always set as opposites.
    ''' </summary>
    Dim SelectedItem As String
    Dim issubcata As Boolean
    Dim ismod As Boolean
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ' Every close but a successful move is a cancel.
    Private Sub frmMove_Close(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then frmMain.FMain.UpdateLog("Moving Mod/Sub-Catagory Canceled by User!")
    End Sub
    ''' <summary>
    ''' Any name not found in CataNames is treated as a mod, so the node's text must be in ModsName
    ''' for the lookups below to work.
    ''' </summary>
    Sub LoadMove(ByVal SelectedNode)
        SelectedItem = CStr(SelectedNode)
        ' The form is shown again and again, so the last move's result is cleared.
        Me.DialogResult = Windows.Forms.DialogResult.None

        Me.txtName.Text = CStr(SelectedNode)


        If clsCore.CataNames.Contains(SelectedNode) Then
            issubcata = True
            ismod = False
            Me.cmbSubCatas.Items.Clear()
            Me.cmbSubCatas.Items.Add("Root")
            Me.cmbSubCatas.SelectedIndex = 0
            Me.cmbSubCatas.Enabled = False
            Me.cmbCatas.Items.Clear()

            PropgateCatas()
            ' Setting this index fires cmbCatas_SelectedIndexChanged, which refills the disabled
            ' sub-category list. There is no "Root" entry here, so a sub-category can only go
            ' under a top-level category.
            Me.cmbCatas.SelectedIndex = Me.cmbCatas.Items.IndexOf(clsCore.CataIsSubCata(clsCore.CataNames.IndexOf(SelectedNode)))
        Else
            ismod = True
            issubcata = False
            Me.cmbSubCatas.Items.Clear() 'Set the Mods sub Cata
            Me.cmbSubCatas.Items.Add("Root")
            Me.cmbSubCatas.Enabled = True

            Me.cmbCatas.Items.Clear() 'Set the Mods Cata
            Me.cmbCatas.Items.Add("Root")

            PropgateCatas()
            PropgateSubCatas()

            ' "N/A" marks a mod with no category, which maps to item 0, "Root".
            If clsCore.ModsCata(clsCore.ModsName.IndexOf(SelectedNode)) = "N/A" Then
                Me.cmbCatas.SelectedIndex = 0
                Me.cmbSubCatas.SelectedIndex = 0
            Else
                ' Order matters here: selecting the category fires the handler that replaces the
                ' sub-category list with that category's children. The IndexOf below then searches
                ' that new list, not the one PropgateSubCatas built.
                Me.cmbCatas.SelectedIndex = Me.cmbCatas.Items.IndexOf(clsCore.ModsCata(clsCore.ModsName.IndexOf(SelectedNode)))
                If clsCore.ModsinSubCata(clsCore.ModsName.IndexOf(SelectedNode)) = "N/A" Then
                    Me.cmbSubCatas.SelectedIndex = 0
                Else
                    Me.cmbSubCatas.SelectedIndex = Me.cmbSubCatas.Items.IndexOf(clsCore.ModsinSubCata(clsCore.ModsName.IndexOf(SelectedNode)))
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' A top-level category is one whose CataIsSubCata entry is "N/A". IndexOf returns the first
    ''' match, so a repeated name always reads the first entry.
    ''' </summary>
    Sub PropgateCatas()
        For Each CataC In clsCore.CataNames
            If clsCore.CataIsSubCata(clsCore.CataNames.IndexOf(CataC)) = "N/A" Then
                Me.cmbCatas.Items.Add(CataC)
            End If
        Next CataC
    End Sub

    ''' <summary>
    ''' Adds only the names whose parent entry equals their own name.
    ''' </summary>
    Sub PropgateSubCatas()
        For Each CataC In clsCore.CataNames
            If clsCore.CataIsSubCata(clsCore.CataNames.IndexOf(CataC)) = CataC Then
                Me.cmbSubCatas.Items.Add(CataC)
            End If
        Next CataC
    End Sub

    ''' <summary>
    ''' Each rejected case logs, reports and exits with DialogResult still None, so nothing moves.
    ''' </summary>
    Private Sub btnMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMove.Click
        If issubcata = True Then 'it is a subcata that is bieng moved
            If cmbCatas.Text = clsCore.CataIsSubCata(clsCore.CataNames.IndexOf(SelectedItem)) Then
                'error!
                frmMain.FMain.UpdateLog("!!!ERROR!!! - Moving Of Mod/Sub-Catagory is not Vaild! - See Error Window!")

                clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 10, True)
                Exit Sub
            End If
        End If
        'it is a mod being moved either into a subcata or catagory or into nethier
        If ismod = True Then
            ' For example, a mod in category "A" with no sub-category is rejected for target
            ' A/Root because nothing changes. Root/Root is rejected when its category is "N/A".
            If cmbSubCatas.Text = "Root" And clsCore.ModsinSubCata(clsCore.ModsName.IndexOf(SelectedItem)) = "N/A" Then
                'bad entry if its equal to itself.
                If cmbCatas.Text = clsCore.ModsCata(clsCore.ModsName.IndexOf(SelectedItem)) Then
                    'error!
                    frmMain.FMain.UpdateLog("!!!ERROR!!! - Moving Of Mod/Sub-Catagory is not Vaild! - See Error Window!")

                    clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 10, True)
                    Exit Sub
                End If
                If cmbCatas.Text = "Root" And clsCore.ModsCata(clsCore.ModsName.IndexOf(SelectedItem)) = "N/A" Then
                    'error!
                    frmMain.FMain.UpdateLog("!!!ERROR!!! - Moving Of Mod/Sub-Catagory is not Vaild! - See Error Window!")

                    clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 10, True)
                    Exit Sub
                End If
            Else
                'its a mod in a subcata so we check the subcatas only
                If cmbSubCatas.Text = clsCore.ModsinSubCata(clsCore.ModsName.IndexOf(SelectedItem)) Then
                    'error!
                    frmMain.FMain.UpdateLog("!!!ERROR!!! - Moving Of Mod/Sub-Catagory is not Vaild! - See Error Window!")

                    clsCore.ErrHandler.Errorhandle("Entry Entered Is Not Vaild", 65, 11, True)
                    Exit Sub
                End If
            End If
        End If

        Console.WriteLine("IS OK! :)")
        frmMain.FMain.UpdateLog("Moving of Mod/Sub-Catagory Is Vaild! Proceeding...")
        ' "Root" is passed through as-is when no category or sub-category is chosen.
        frmMain.FMain.MoveNode(issubcata, ismod, SelectedItem, cmbCatas.Text, cmbSubCatas.Text)
        ' With OK set, frmMove_Close does not log a cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Rebuilds the sub-category list as "Root" plus every category whose parent is the chosen one.
    ''' It also fires when LoadMove selects a category.
    ''' </summary>
    Private Sub cmbCatas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCatas.SelectedIndexChanged
        Me.cmbSubCatas.Items.Clear()
        Me.cmbSubCatas.Items.Add("Root")
        For Each CataC In clsCore.CataNames
            If clsCore.CataIsSubCata(clsCore.CataNames.IndexOf(CataC)) = cmbCatas.Text Then
                Me.cmbSubCatas.Items.Add(CataC)
            End If
        Next CataC
        ' Going back to "Root" drops a sub-category choice that may not belong to the new
        ' category.
        Me.cmbSubCatas.SelectedIndex = 0
    End Sub
End Class
