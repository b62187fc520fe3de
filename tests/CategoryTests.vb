' Jobs 6 to 9: adding, editing, deleting and moving categories, sub-categories and mods.
Public Class CategoryTests

    ' Insert on the selected node, filled in and confirmed in frmAdd; gives the error window's text.
    Private Shared Function Insert(ByVal main As frmMain, ByVal selected As TreeNode, ByVal isSub As Boolean, ByVal name As String, ByVal dir As String, Optional ByVal dependency As String = "None") As String
        ' The text starts as the harness's own no-error wording, so an insert that raises no error
        ' window returns it unchanged and callers can ignore the result or assert on an error
        ' code.
        Dim shown As String = "no error window"
        main.tre_Catagories.SelectedNode = selected
        ' Exactly one modal window, frmAdd, must be answered. Both radio buttons are set so the
        ' choice never depends on the form's defaults, and Add is clicked inside ErrorShown so
        ' that any error window it raises is captured and closed.
        Assert.Equal(1, WithModal(Sub() main.CMI_Add.PerformClick(),
                                Sub(window)
                                  Dim add As frmAdd = CType(window, frmAdd)
                                  add.radSubCat.Checked = isSub
                                  add.radioCat.Checked = Not isSub
                                  add.txtName.Text = name
                                  add.txtDir.Text = dir
                                  add.cmbDependt.SelectedItem = dependency
                                  shown = ErrorShown(Sub() add.btnAdd.PerformClick())
                                  ' A rejected entry leaves frmAdd open, so it is closed here
                                  ' before the answer ends.
                                  If add.Visible Then add.Close()
                              End Sub))
        Return shown
    End Function

    <Fact>
    Public Sub InsertAddsACategoryAndASubCategoryThatTakesItsDependency()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods", "base.mod", "Base", {"Data/XML/base.xml"})
        Dim main As frmMain = StartProgram()
        ' Category directories are given with a leading and a trailing backslash, while
        ' sub-category directories below take only a trailing one. This matches the rejection
        ' codes 4, 5 and 6 in the invalid-entry test.
        Insert(main, Node(main.tre_Catagories.Nodes, "Major Mods"), False, "New", "\NEW\")
        ' Sub depends on the mod Base, so inserting it moves Base's .mod file and Base's data
        ' folder from mods into NEW/SUB.
        Insert(main, Node(main.tre_Catagories.Nodes, "New"), True, "Sub", "SUB\", "Base")
        Assert.True(File.Exists(folder & "/mods/NEW/SUB/base.mod"))
        Assert.True(File.Exists(folder & "/mods/NEW/SUB/Base/Data/XML/base.xml"))
        Assert.Equal({"Base"}, Names(Node(main.tre_Catagories.Nodes, "New", "Sub").Nodes))
        ' SaveonQuit stores the category and mod lists, so the fresh frmMain started next must
        ' rebuild the same tree from them.
        main.SaveonQuit()

        main = StartProgram()
        Assert.Equal({"Base"}, Names(Node(main.tre_Catagories.Nodes, "New", "Sub").Nodes))
        ' After the restart, Base is found only under New/Sub and not at the tree's top level.
        Assert.DoesNotContain("Base", Names(main.tre_Catagories.Nodes))
    End Sub

    <Fact>
    Public Sub InsertingUnderASubCategoryAddsToItsParent()
        Dim folder As String = NewWorkFolder()
        Dim main As frmMain = StartProgram()
        ' Sub2 is inserted with the sub-category Sub selected, yet it lands beside Sub under
        ' Other. Its folder goes directly under OTHER_CAT, not inside SUB.
        Insert(main, Node(main.tre_Catagories.Nodes, "Other"), True, "Sub", "SUB\")
        Insert(main, Node(main.tre_Catagories.Nodes, "Other", "Sub"), True, "Sub2", "SUB2\")
        Assert.True(Directory.Exists(folder & "/mods/OTHER_CAT/SUB2"))
        Assert.Equal({"Sub", "Sub2"}, Names(Node(main.tre_Catagories.Nodes, "Other").Nodes))
    End Sub

    <Fact>
    Public Sub InsertRejectsEachInvalidEntryWithItsCode()
        Dim folder As String = NewWorkFolder()
        Dim main As frmMain = StartProgram()
        ' Each row holds isSub, name, directory and the expected error code. Code 2 is an existing
        ' name, 8 an empty name, 3 an existing directory and 9 an empty directory. Code 4 is a
        ' sub-category directory with a leading backslash, 5 one without a trailing backslash, and
        ' 6 a category directory without a leading backslash.
        Dim cases(,) As Object = {{False, "Other", "\X\", 2}, {False, "", "\X\", 8}, {False, "X", "\OTHER_CAT\", 3}, {False, "X", "", 9},
                                  {True, "X", "\X\", 4}, {True, "X", "X", 5}, {False, "X", "X\", 6}}
        For row As Integer = 0 To cases.GetLength(0) - 1
            Assert.Contains("Error Code: " & cases(row, 3), Insert(main, Node(main.tre_Catagories.Nodes, "Other"), cases(row, 0), cases(row, 1), cases(row, 2)))
        Next
        ' Every row is rejected, so the six starting categories and their six folders remain
        ' unchanged.
        Assert.Equal(6, clsCore.CataNames.Count)
        Assert.Equal(6, Directory.GetDirectories(folder & "/mods").Length)
    End Sub

    <Fact>
    Public Sub EditRenamesACategoryAndItsFolderAndKeepsItsMods()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods/OTHER_CAT", "a.mod", "A", {"Data/XML/a.xml"})
        Dim main As frmMain = StartProgram()
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Other")
        ' Renaming Other to Others through frmEdit moves OTHER_CAT and its contents, including
        ' a.mod, to OTHERS.
        Assert.Equal(1, WithModal(Sub() main.CMI_Edit.PerformClick(),
                                Sub(window)
                                  Dim edit As frmEdit = CType(window, frmEdit)
                                  edit.txtName.Text = "Others"
                                  edit.txtDir.Text = "\OTHERS\"
                                  edit.btnAdd.PerformClick()
                              End Sub))
        Assert.True(File.Exists(folder & "/mods/OTHERS/a.mod"))
        Assert.Equal({"A"}, Names(Node(main.tre_Catagories.Nodes, "Others").Nodes))
        Insert(main, Node(main.tre_Catagories.Nodes, "Others"), True, "Sub", "SUB\", "A")
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Others", "Sub")
        ' EditCatagory is called directly rather than through frmEdit. Renaming the sub-category
        ' moves its folder, and with it the dependent mod A's file, to RENAMED.
        main.EditCatagory(True, "Renamed", "RENAMED\", "Sub", "A", True)
        Assert.True(File.Exists(folder & "/mods/OTHERS/RENAMED/a.mod"))
        main.SaveonQuit()

        main = StartProgram()
        Assert.Equal({"A"}, Names(Node(main.tre_Catagories.Nodes, "Others", "Renamed").Nodes))
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Others")
        Dim shown As String = ""
        ' Renaming Others to Demo Mods must raise error 2 and leave Others in CataNames. frmEdit
        ' is closed in the answer because the error leaves it open.
        WithModal(Sub() main.CMI_Edit.PerformClick(),
                    Sub(window)
                      Dim edit As frmEdit = CType(window, frmEdit)
                      edit.txtName.Text = "Demo Mods"
                      shown = ErrorShown(Sub() edit.btnAdd.PerformClick())
                      edit.Close()
                  End Sub)
        Assert.Contains("Error Code: 2", shown)
        Assert.Contains("Others", clsCore.CataNames.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub DeleteRemovesACategoryWithItsModsOrMovesASubCategorysModsOut()
        Dim folder As String = NewWorkFolder()
        ' A is marked as a DEMO mod. Once it is deleted, only B and C are left, and both must read
        ' RETAIL.
        WriteMod(folder & "/mods", "a.mod", "A", {"Data/XML/a.xml"}, game:="DEMO")
        WriteMod(folder & "/mods", "b.mod", "B", {"Data/XML/b.xml"})
        WriteMod(folder & "/mods", "c.mod", "C", {})
        Dim main As frmMain = StartProgram()
        Insert(main, Node(main.tre_Catagories.Nodes, "Other"), False, "Temp", "\TEMP\")
        Insert(main, Node(main.tre_Catagories.Nodes, "Temp"), True, "Sub", "SUB\", "A")
        Insert(main, Node(main.tre_Catagories.Nodes, "Other"), True, "Keep", "KEEP\", "B")
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Bluegate Studios")
        ' Delete is disabled on the built-in Bluegate Studios and enabled on the user-made Temp.
        Assert.False(main.CMI_Del.Enabled)
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Temp")
        Assert.True(main.CMI_Del.Enabled)
        ' Deleting opens two windows in turn, a confirmation and then a question about the mods.
        ' Yes to both removes TEMP with its sub-category and mod A, leaving only b.mod and c.mod.
        Assert.Equal(2, WithModal(Sub() main.CMI_Del.PerformClick(), Sub(sure) Click(sure, "Yes"), Sub(mods) Click(mods, "Yes")))
        Assert.False(Directory.Exists(folder & "/mods/TEMP"))
        Assert.DoesNotContain("Temp", Names(main.tre_Catagories.Nodes))
        Assert.Equal({"b.mod", "c.mod"}, clsCore.ModsFileName.Cast(Of String)().OrderBy(Function(f) f).ToArray())
        Assert.Equal({"RETAIL", "RETAIL"}, {clsCore.ModsEAWVer(clsCore.ModsName.IndexOf("B")), clsCore.ModsEAWVer(clsCore.ModsName.IndexOf("C"))})

        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Other", "Keep")
        ' For a sub-category, No to the second question keeps the mods. B's file moves back into
        ' the parent OTHER_CAT, and B's node moves under Other.
        Assert.Equal(2, WithModal(Sub() main.CMI_Del.PerformClick(), Sub(sure) Click(sure, "Yes"), Sub(mods) Click(mods, "No")))
        Assert.True(File.Exists(folder & "/mods/OTHER_CAT/b.mod"))
        Assert.Equal({"B"}, Names(Node(main.tre_Catagories.Nodes, "Other").Nodes))
        main.SaveonQuit()
        main = StartProgram()
        Assert.Equal({"B"}, Names(Node(main.tre_Catagories.Nodes, "Other").Nodes))
        ' After the restart, B is still under Other and Keep no longer exists.
        Assert.DoesNotContain("Keep", clsCore.CataNames.Cast(Of String)())
    End Sub

    ' Move on the selected node, to the category and sub-category picked in frmMove.
    Private Shared Function Move(ByVal main As frmMain, ByVal selected As TreeNode, ByVal category As String, ByVal subCategory As String) As String
        Dim shown As String = "no error window"
        main.tre_Catagories.SelectedNode = selected
        ' Same pattern as Insert: exactly one frmMove is answered, Move is clicked inside
        ' ErrorShown, and a form left open by an error is closed.
        Assert.Equal(1, WithModal(Sub() main.CMI_Move.PerformClick(),
                                Sub(window)
                                  Dim dialog As frmMove = CType(window, frmMove)
                                  dialog.cmbCatas.SelectedItem = category
                                  dialog.cmbSubCatas.SelectedItem = subCategory
                                  shown = ErrorShown(Sub() dialog.btnMove.PerformClick())
                                  If dialog.Visible Then dialog.Close()
                              End Sub))
        Return shown
    End Function

    <Fact>
    Public Sub MoveTakesSubCategoriesAndModsToTheirNewPlace()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods", "a.mod", "A", {"Data/XML/a.xml"})
        WriteMod(folder & "/mods", "b.mod", "B", {"Data/XML/b.xml"})
        Dim main As frmMain = StartProgram()
        Insert(main, Node(main.tre_Catagories.Nodes, "Other"), True, "Sub", "SUB\", "B")
        ' Moving Sub to the root of Other, where it already is, fails with error 10.
        Assert.Contains("Error Code: 10", Move(main, Node(main.tre_Catagories.Nodes, "Other", "Sub"), "Other", "Root"))
        Insert(main, Node(main.tre_Catagories.Nodes, "Other"), False, "Later", "\LATER\")
        ' Sub, together with its dependent mod B, moves under the newly made Later. The save and
        ' restart then check that the move persists.
        Move(main, Node(main.tre_Catagories.Nodes, "Other", "Sub"), "Later", "Root")
        main.SaveonQuit()
        main = StartProgram()
        Assert.Equal({"B"}, Names(Node(main.tre_Catagories.Nodes, "Later", "Sub").Nodes))
        Move(main, Node(main.tre_Catagories.Nodes, "Later", "Sub"), "Minor Mods", "Root")
        ' Moving the sub-category again to Minor Mods takes its folder, and b.mod inside it, to
        ' MINORM_CAT/SUB.
        Assert.True(File.Exists(folder & "/mods/MINORM_CAT/SUB/b.mod"))
        Assert.Equal({"B"}, Names(Node(main.tre_Catagories.Nodes, "Minor Mods", "Sub").Nodes))

        ' A top-level mod moved to a category's root lands in MAJORM_CAT together with its data
        ' folder.
        Move(main, Node(main.tre_Catagories.Nodes, "A"), "Major Mods", "Root")
        Assert.True(File.Exists(folder & "/mods/MAJORM_CAT/A/Data/XML/a.xml"))
        Move(main, Node(main.tre_Catagories.Nodes, "Major Mods", "A"), "Minor Mods", "Sub")
        Assert.True(File.Exists(folder & "/mods/MINORM_CAT/SUB/a.mod"))
        ' Moving A to the sub-category it already sits in fails with error 11.
        Assert.Contains("Error Code: 11", Move(main, Node(main.tre_Catagories.Nodes, "Minor Mods", "Sub", "A"), "Minor Mods", "Sub"))
        main.SaveonQuit()

        main = StartProgram()
        ' After the restart, A follows B in Minor Mods/Sub, in the order the two were moved there.
        Assert.Equal({"B", "A"}, Names(Node(main.tre_Catagories.Nodes, "Minor Mods", "Sub").Nodes))
        ' Giving Root as both category and sub-category returns A's file to mods itself and its
        ' node to the tree's top level.
        Move(main, Node(main.tre_Catagories.Nodes, "Minor Mods", "Sub", "A"), "Root", "Root")
        Assert.True(File.Exists(folder & "/mods/a.mod"))
        Assert.Contains("A", Names(main.tre_Catagories.Nodes))
    End Sub

End Class
