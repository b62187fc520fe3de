' Jobs 2 to 5: loading, selecting, activating and deactivating mods.
Public Class ModTests

    ''' <summary>
    ''' Builds three mods: one in the mods folder, one in MAJORM_CAT and one with version 1.0A. It
    ''' then saves a new Sub category, adds sub.mod to that category's folder and deletes cat.mod,
    ''' so the second start must follow what is on disk rather than what was saved.
    ''' </summary>
    <Fact>
    Public Sub StartLoadsModsFromRootCategoryAndSubCategory()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods", "root.mod", "Root Mod", {})
        WriteMod(folder & "/mods/MAJORM_CAT", "cat.mod", "Cat Mod", {}, game:="DEMO")
        WriteMod(folder & "/mods", "old.mod", "Old Mod", {}, "1.0A")
        Dim main As frmMain = StartProgram()
        ' The fifth argument is the dependency, "None" here, and the category's folder becomes
        ' MAJORM_CAT/SUB, which is where sub.mod is written after the save.
        main.CreateNewCatagory(True, "Sub", "SUB\", "Major Mods", "None", True)
        main.SaveonQuit()
        WriteMod(folder & "/mods/MAJORM_CAT/SUB", "sub.mod", "Sub Mod", {})
        File.Delete(folder & "/mods/MAJORM_CAT/cat.mod")

        main = StartProgram()
        Assert.Equal(3, Node(main.tre_Catagories.Nodes, "Root Mod").ImageIndex)
        ' cat.mod was deleted after the save, so neither its node nor its file name may come back
        ' from the saved list.
        Assert.DoesNotContain("Cat Mod", Names(Node(main.tre_Catagories.Nodes, "Major Mods").Nodes))
        Assert.Equal(3, Node(main.tre_Catagories.Nodes, "Major Mods", "Sub", "Sub Mod").ImageIndex)
        Assert.DoesNotContain("cat.mod", clsCore.ModsFileName.Cast(Of String)())
        ' A mod written with version 1.0A is expected not to be listed among the top-level nodes.
        Assert.DoesNotContain("Old Mod", Names(main.tre_Catagories.Nodes))
    End Sub

    ''' <summary>
    ''' Reads a file under retail/GameData/Data in the work folder. The assertions expect a file
    ''' copied from a mod to hold that mod's name and an untouched game file to hold "game".
    ''' </summary>
    Private Shared Function GameData(ByVal folder As String, ByVal dataFile As String) As String
        Return File.ReadAllText(Path.Combine(folder, "retail", "GameData", "Data", dataFile))
    End Function

    ''' <summary>
    ''' Selection decides the info fields and which controls are enabled. A mod enables activating
    ''' and moving but not deleting. A category clears the author text and allows adding, with Edit
    ''' enabled for Other but not for the first built-in category.
    ''' </summary>
    <Fact>
    Public Sub SelectingAModShowsItsInfoAndACategoryClearsIt()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods/OTHER_CAT", "a.mod", "A", {})
        Dim main As frmMain = StartProgram()
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Other", "A")
        Assert.Equal({"A info", "A author", "http://example.org/A", "none"}, {main.txtInfo.Text, main.txtAuthors.Text, main.btnURL.Text, main.btnForum.Text})
        Assert.True(main.btnActivate.Enabled And main.CMI_Active.Enabled And main.CMI_Move.Enabled And Not main.CMI_Del.Enabled)

        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Bluegate Studios")
        Assert.Equal("none", main.txtAuthors.Text)
        Assert.False(main.btnActivate.Enabled Or main.CMI_Edit.Enabled Or main.CMI_Move.Enabled)
        Assert.True(main.CMI_Add.Enabled)
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Other")
        Assert.True(main.CMI_Edit.Enabled And Not main.CMI_Del.Enabled)
    End Sub

    ''' <summary>
    ''' GameConstants.xml already exists in the game data, so activation must keep the original as a
    ''' .eawmm copy before overwriting it. new.alo has no original and is only copied in, and
    ''' deactivation after a restart must undo both.
    ''' </summary>
    <Fact>
    Public Sub ActivateBacksUpGameFilesAndDeactivateRestoresThem()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods", "a.mod", "A", {"Data/XML/GameConstants.xml", "Data/Art/Models/new.alo"})
        Dim main As frmMain = StartProgram()
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "A")
        main.btnActivate.PerformClick()
        Assert.Equal("A", GameData(folder, "XML/GameConstants.xml"))
        Assert.Equal("game", GameData(folder, "XML/GameConstants.xml.eawmm"))
        Assert.Equal("A", GameData(folder, "Art/Models/new.alo"))
        ' The image index goes from 3 to 4 on activation, must still be 4 after the save and
        ' restart, and is back to 3 after deactivation.
        Assert.Equal(4, Node(main.tre_Catagories.Nodes, "A").ImageIndex)
        main.SaveonQuit()

        main = StartProgram()
        Assert.Equal(4, Node(main.tre_Catagories.Nodes, "A").ImageIndex)
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "A")
        main.CMI_Deactive.PerformClick()
        Assert.Equal("game", GameData(folder, "XML/GameConstants.xml"))
        Assert.False(File.Exists(Path.Combine(folder, "retail/GameData/Data/XML/GameConstants.xml.eawmm")))
        Assert.False(File.Exists(Path.Combine(folder, "retail/GameData/Data/Art/Models/new.alo")))
        Assert.Equal(3, Node(main.tre_Catagories.Nodes, "A").ImageIndex)
    End Sub

    ''' <summary>
    ''' Mod C ships a GameConstants.xml under Data/Art, which shares its name but not its folder
    ''' with the game's Data/XML/GameConstants.xml. The game's file must keep "game" through every
    ''' activation and deactivation, including one confirmed with Yes while A is active.
    ''' </summary>
    <Fact>
    Public Sub ActivateAndDeactivateLeaveAGameFileOfTheSameNameInAnotherFolderAlone()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods", "c.mod", "C", {"Data/Art/GameConstants.xml", "Data/XML/c.xml"})
        WriteMod(folder & "/mods", "a.mod", "A", {"Data/XML/a.xml"})
        Dim main As frmMain = StartProgram()
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "C")
        main.btnActivate.PerformClick()
        Assert.Equal("game", GameData(folder, "XML/GameConstants.xml"))
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "C")
        main.CMI_Deactive.PerformClick()

        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "A")
        main.btnActivate.PerformClick()
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "C")
        WithModal(Sub() main.btnActivate.PerformClick(), Sub(question) Click(question, "Yes"))
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "C")
        main.CMI_Deactive.PerformClick()
        Assert.Equal("game", GameData(folder, "XML/GameConstants.xml"))
    End Sub

    ''' <summary>
    ''' Declares two options, 0 and 1, each followed by a line naming its folder in braces with a
    ''' trailing backslash, and the section is closed by [/OPTIONS].
    ''' </summary>
    Private Const TwoOptions As String = "[OPTIONS]" & vbCrLf & "0 = Easy" & vbCrLf & "{Easy\}" & vbCrLf & "1 = Hard" & vbCrLf & "{Hard\}" & vbCrLf & "[/OPTIONS]" & vbCrLf

    ''' <summary>
    ''' Mod A has root files plus Easy and Hard option folders. Activation must ask which option to
    ''' use, copy the root files and only the picked folder, and remember the pick in ModsActiveOpt.
    ''' </summary>
    <Fact>
    Public Sub ActivateWithOptionsCopiesThePickedOptionAndAsksWhenAnotherModIsActive()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods", "a.mod", "A", {"Data/XML/GameConstants.xml", "Data/XML/hard.xml", "Hard/Data/XML/hard.xml", "Easy/Data/XML/easy.xml"}, extra:=TwoOptions)
        WriteMod(folder & "/mods", "b.mod", "B", {"Data/XML/b.xml"})
        Dim main As frmMain = StartProgram()
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "A")
        Assert.Equal(1, WithModal(Sub() main.CMI_Active.PerformClick(),
                                Sub(picker)
                                  Assert.Equal({"Easy", "Hard"}, CType(picker, frmModOpts).cmbModOptions.Items.Cast(Of String)().ToArray())
                                  CType(picker, frmModOpts).cmbModOptions.SelectedIndex = 1
                                  Click(picker, "Continue")
                              End Sub))
        Assert.Equal("A", GameData(folder, "XML/hard.xml"))
        ' Data/XML/hard.xml comes both from the mod root and from the Hard folder. No backup may
        ' appear, so the second copy must not treat the first copy as a game original.
        Assert.False(File.Exists(Path.Combine(folder, "retail/GameData/Data/XML/hard.xml.eawmm")))
        Assert.False(File.Exists(Path.Combine(folder, "retail/GameData/Data/XML/easy.xml")))
        Assert.Single(Text.RegularExpressions.Regex.Matches(main.txtLog.Text, "Mod Option: Hard Picked!"))
        Assert.Equal(1, CInt(clsCore.ModsActiveOpt(clsCore.ModsName.IndexOf("A"))))

        ' Activating B while A is active asks for confirmation, and answering No must leave B
        ' inactive with none of its files copied.
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "B")
        Assert.Equal(1, WithModal(Sub() main.btnActivate.PerformClick(),
                                Sub(question)
                                  Assert.Contains("Mod Activation Confirmation", question.Text)
                                  Click(question, "No")
                              End Sub))
        Assert.False(File.Exists(Path.Combine(folder, "retail/GameData/Data/XML/b.xml")))
        Assert.False(clsCore.ModsActive(clsCore.ModsName.IndexOf("B")))

        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "A")
        main.btnDeActivate.PerformClick()
        Assert.False(File.Exists(Path.Combine(folder, "retail/GameData/Data/XML/hard.xml")))
        Assert.Equal("game", GameData(folder, "XML/GameConstants.xml"))
    End Sub

    ''' <summary>
    ''' Sub depends on Base inside MAJORM_CAT, while Sub2 starts with no dependency and is edited to
    ''' depend on Root in the mods folder. After a restart, activating a child mod must also
    ''' activate its category's dependency.
    ''' </summary>
    <Fact>
    Public Sub ActivateInADependentSubCategoryActivatesItsDependencyFirst()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods/MAJORM_CAT", "base.mod", "Base", {"Data/XML/base.xml"})
        Dim main As frmMain = StartProgram()
        main.CreateNewCatagory(True, "Sub", "SUB\", "Major Mods", "Base", True)
        WriteMod(folder & "/mods/MAJORM_CAT/SUB", "child.mod", "Child", {"Data/XML/child.xml"}, depend:="Yes")
        ' A dependency chosen later in Edit may stay in the mods folder itself.
        WriteMod(folder & "/mods", "root.mod", "Root", {"Data/XML/root.xml"})
        main.CreateNewCatagory(True, "Sub2", "SUB2\", "Major Mods", "None", True)
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Major Mods", "Sub2")
        ' Editing after creation checks that a dependency set through EditCatagory is saved and
        ' used just like one given at creation.
        main.EditCatagory(True, "Sub2", "SUB2\", "Sub2", "Root", True)
        WriteMod(folder & "/mods/MAJORM_CAT/SUB2", "child2.mod", "Child2", {"Data/XML/child2.xml"}, depend:="Yes")
        main.SaveonQuit()

        main = StartProgram()
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Major Mods", "Sub2", "Child2")
        main.btnActivate.PerformClick()
        Assert.Equal("Root", GameData(folder, "XML/root.xml"))
        Assert.Equal("Child2", GameData(folder, "XML/child2.xml"))
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "Major Mods", "Sub", "Child")
        ' Root and Child2 are already active, so activating Child goes through two questions, both
        ' answered Yes, and must leave Base active as well.
        WithModal(Sub() main.btnActivate.PerformClick(), Sub(question) Click(question, "Yes"), Sub(question) Click(question, "Yes"))
        Assert.Equal("Base", GameData(folder, "XML/base.xml"))
        Assert.Equal("Child", GameData(folder, "XML/child.xml"))
        Assert.True(clsCore.ModsActive(clsCore.ModsName.IndexOf("Base")))
    End Sub

    ''' <summary>
    ''' The checks expect activation of this mod to report a missing path in the error window, with
    ''' error code 16.
    ''' </summary>
    <Fact>
    Public Sub ActivateAModWhoseFolderIsMissingShowsTheErrorWindow()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods", "a.mod", "A", {})
        Dim main As frmMain = StartProgram()
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "A")
        Dim shown As String = ErrorShown(Sub() main.btnActivate.PerformClick())
        Assert.Contains("Path Does Not Exist", shown)
        Assert.Contains("Error Code: 16", shown)
    End Sub

    ''' <summary>
    ''' The version decides how a mod is read. The 2.5A mod written with RETAIL ends up with DEMO in
    ''' ModsEAWVer and image index 1, while the 1.5A and 9.9Z mods get the name N/A.
    ''' </summary>
    <Fact>
    Public Sub ModVersionsDecideHowAModIsRead()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods", "old.mod", "Old", {}, "2.5A", "RETAIL")
        WriteMod(folder & "/mods", "stale.mod", "Stale", {}, "1.5A")
        WriteMod(folder & "/mods", "odd.mod", "Odd", {}, "9.9Z")
        Dim main As frmMain = StartProgram()
        Assert.Equal("DEMO", clsCore.ModsEAWVer(clsCore.ModsFileName.IndexOf("old.mod")))
        Assert.Equal(1, Node(main.tre_Catagories.Nodes, "Old").ImageIndex)
        Assert.Equal("N/A", clsCore.ModsName(clsCore.ModsFileName.IndexOf("stale.mod")))
        Assert.Equal("N/A", clsCore.ModsName(clsCore.ModsFileName.IndexOf("odd.mod")))
        ' Seven top-level nodes are the six built-in categories plus Old; had Stale and Odd been
        ' listed too, the count would be nine.
        Assert.Equal(7, main.tre_Catagories.Nodes.Count)
    End Sub

    ''' <summary>
    ''' Expected outcomes by index: 0 has only option 0, rejected; 1 jumps from 1 to 3, rejected; 2
    ''' has a fourth option whose folder line lacks braces, so Easy, Hard and Mad are kept; 3 has no
    ''' closing tag, rejected; 4 has option 0 without a folder line, rejected.
    ''' </summary>
    <Fact>
    Public Sub OptionSectionsNeedOptionsZeroAndOneAndEndAtTheFirstBrokenLaterOption()
        Dim folder As String = NewWorkFolder()
        Dim sections() As String = {
            "[OPTIONS]" & vbCrLf & "0 = Easy" & vbCrLf & "{Easy\}" & vbCrLf & "[/OPTIONS]",
            "[OPTIONS]" & vbCrLf & "0 = Easy" & vbCrLf & "{Easy\}" & vbCrLf & "1 = Hard" & vbCrLf & "{Hard\}" & vbCrLf & "3 = Odd" & vbCrLf & "{Odd\}" & vbCrLf & "[/OPTIONS]",
            "[OPTIONS]" & vbCrLf & "0 = Easy" & vbCrLf & "{Easy\}" & vbCrLf & "1 = Hard" & vbCrLf & "{Hard\}" & vbCrLf & "2 = Mad" & vbCrLf & "{Mad\}" & vbCrLf & "3 = Odd" & vbCrLf & "Odd\" & vbCrLf & "[/OPTIONS]",
            "[OPTIONS]" & vbCrLf & "0 = Easy" & vbCrLf & "{Easy\}",
            "[OPTIONS]" & vbCrLf & "0 = Easy" & vbCrLf & "[/OPTIONS]"}
        For i As Integer = 0 To 4
            WriteMod(folder & "/mods", "m" & i & ".mod", "M" & i, {}, extra:=sections(i) & vbCrLf)
        Next
        Dim main As frmMain = StartProgram()
        Dim outcomes As New List(Of String)
        For i As Integer = 0 To 4
            ' ModOpts and the log are cleared each time, so the outcome reflects only this mod's
            ' section, with success recognised only by the log text CheckModOptions writes.
            clsCore.ModOpts.Clear()
            main.txtLog.Text = ""
            frmMain.CCore.CheckModOptions(clsCore.ModsFileName.IndexOf("m" & i & ".mod"))
            outcomes.Add(If(main.txtLog.Text.Contains("parasing sucessfull"), String.Join(",", clsCore.ModOpts.Cast(Of String)()), "rejected"))
        Next
        Assert.Equal({"rejected", "rejected", "Easy,Hard,Mad", "rejected", "rejected"}, outcomes.ToArray())
    End Sub

End Class
