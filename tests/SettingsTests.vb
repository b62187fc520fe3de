Imports System.Runtime.Serialization.Formatters.Binary

' Jobs 10 to 17: config, run, help, about, links, log, quit and the error window.
Public Class SettingsTests

    ''' <summary>
    ''' Polls for up to 30 seconds, calling Application.DoEvents between 20 ms sleeps so the form on
    ''' this thread can still process messages and update txtLog. The final Assert.Contains turns a
    ''' timeout into a failure.
    ''' </summary>
    Private Shared Sub WaitForLog(ByVal main As frmMain, ByVal text As String)
        Dim until As Date = Date.Now.AddSeconds(30)
        Do Until main.txtLog.Text.Contains(text) OrElse Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.Contains(text, main.txtLog.Text)
    End Sub

    ''' <summary>
    ''' With a demo registered, answering Yes in the demo path box must store the demo exe, and
    ''' ticking CheckBox1 turns log saving on. Closing with Button1 must swap the run menu and write
    ''' logwin.txt, and all of it must persist into a second start.
    ''' </summary>
    <Fact>
    Public Sub ConfigFindsTheDemoInTheRegistrySavesTheLogAndSwitchesTheRunMenu()
        Dim folder As String = NewWorkFolder(True, True)
        Dim main As frmMain = StartProgram()
        Assert.True(main.MI_Run.Visible)
        Assert.Equal(1, WithModal(Sub() main.MI_CFG.PerformClick(),
                                  Sub(window)
                                      Dim config As frmCFG = CType(window, frmCFG)
                                      Assert.Equal("Demo Version Not Installed/Specified", config.txtDemoPath.Text)
                                      Assert.Equal(1, WithModal(Sub() config.bttnDPEdit.PerformClick(), Sub(box) Click(box, "Yes")))
                                      config.CheckBox1.Checked = True
                                      config.Button1.PerformClick()
                                  End Sub))
        Assert.True(main.MI_Run2.Visible And Not main.MI_Run.Visible)
        Assert.Equal(main.txtLog.Text, File.ReadAllText(Path.Combine(folder, "logwin.txt")))

        main = StartProgram()
        Assert.EndsWith("demo\GameData\sweaw.exe", clsCore.EAWDPath)
        Assert.True(clsCore.SaveLog And main.MI_Run2.Visible)
        main.MI_Run2_Demo.PerformClick()
        Assert.Equal("Empire At War Demo Running....", main.stsBarInfoText.Text)
        WaitForLog(main, "Empire At War Closed!")
        ' After the game process closes, the log is saved again and must still equal the whole
        ' text box.
        Assert.Equal(main.txtLog.Text, File.ReadAllText(Path.Combine(folder, "logwin.txt")))
    End Sub

    ''' <summary>
    ''' A stored retail path that no longer exists becomes N/A when its edit button is answered No,
    ''' and a newly typed exe must be checked as typed. A failed demo registry lookup must show
    ''' error code 17, and neither version may end up usable.
    ''' </summary>
    <Fact>
    Public Sub ConfigDropsAVanishedPathAndReportsAFailedRegistryLookup()
        Dim folder As String = NewWorkFolder()
        Dim main As frmMain = StartProgram()
        clsCore.EAWPath = Path.Combine(folder, "gone") & "\GameData\sweaw.exe"
        Dim shown As String = ""
        Assert.Equal(1, WithModal(Sub() main.MI_CFG.PerformClick(),
                                  Sub(window)
                                      Dim config As frmCFG = CType(window, frmCFG)
                                      WithModal(Sub() config.bttnFPEdit.PerformClick(), Sub(box) Click(box, "No"))
                                      Assert.Equal("Full Version Not Installed/Specified", config.txtFullPath.Text)
                                      Assert.Equal("N/A", clsCore.EAWPath)
                                      ' An exe just picked in the file picker is checked, not the path stored before.
                                      config.txtFullPath.Text = GameExe(folder, "retail")
                                      Dim opened As String = ""
                                      WithModal(Sub() config.bttnFPEdit.PerformClick(), Sub(picker) opened = picker.Text)
                                      Assert.NotEqual("EAW Retail Path Not Found Dialog", opened)
                                      config.txtFullPath.Text = "Full Version Not Installed/Specified"
                                      ' Handlers run in the order the windows appear: the
                                      ' question, then the error window whose text is kept, then a
                                      ' picker closed without a choice.
                                      WithModal(Sub() config.bttnDPEdit.PerformClick(), Sub(box) Click(box, "Yes"), Sub(errorWindow) shown = AllText(errorWindow), Sub(picker) picker.Close())
                                      config.Button1.PerformClick()
                                  End Sub))
        Assert.Contains("Error Code: 17", shown)
        Assert.Contains("An error occurred: ", shown)
        Assert.False(clsCore.RetailUseable Or clsCore.DemoUseable)
        Assert.Equal("N/A", clsCore.EAWPath)
    End Sub

    <Fact>
    Public Sub RunStartsTheGameAndAllowsAnotherRunOnceItHasClosed()
        NewWorkFolder()
        Dim main As frmMain = StartProgram()
        main.MI_Run.PerformClick()
        Assert.Equal("Empire At War Running....", main.stsBarInfoText.Text)
        WaitForLog(main, "Empire At War Closed!")
        ' Clearing the log first keeps the second wait from matching the closed message left by
        ' the first run.
        main.txtLog.Text = ""
        main.MI_Run.PerformClick()
        WaitForLog(main, "Empire At War Closed!")
        ' The second run must log the running message, so a new run is allowed once the first game
        ' has closed.
        Assert.Contains("Empire At War Is Running....", main.txtLog.Text)
    End Sub

    <Fact>
    Public Sub HelpAboutAndLinksShowTheirWindowsOrTheErrorWindow()
        Dim folder As String = NewWorkFolder()
        WriteMod(folder & "/mods", "a.mod", "A", {})
        Dim main As frmMain = StartProgram()
        Assert.Contains("Error Code: 13", ErrorShown(Sub() main.MI_Manu.PerformClick()))
        ' The trailing vbLf makes this match code 1 only, not codes such as 13 or 16 that begin
        ' with the same digit.
        Assert.Contains("Error Code: 1" & vbLf, ErrorShown(Sub() main.MI_VerHist.PerformClick()))
        Dim about As String = ""
        Assert.Equal(1, WithModal(Sub() main.MI_About.PerformClick(),
                                  Sub(window)
                                      about = AllText(window)
                                      Click(window, "OK")
                                  End Sub))
        Assert.Contains("Version BETA 1.0", about)
        main.tre_Catagories.SelectedNode = Node(main.tre_Catagories.Nodes, "A")
        Assert.Equal(0, WithModal(Sub() main.btnForum.PerformClick(), Sub(window) window.Close()))
    End Sub

    ''' <summary>
    ''' Writes settings in the older layouts: retail path, version, a Boolean only for 2.5A, then
    ''' twelve serialized ArrayLists. The start must upgrade them, putting the stored path into
    ''' EAWDPath and AppVer to 1.0B, and a second start must read the file as current.
    ''' </summary>
    <Fact>
    Public Sub OldSettingsFilesAreUpgradedAndSavedAsTheCurrentVersion()
        For Each version In {"2.0A", "2.5A"}
            Dim folder As String = NewWorkFolder()
            Dim old As String = Path.Combine(folder, "old") & "\GameData\sweaw.exe"
            Using stream As New FileStream(Path.Combine(folder, "eawmm.cfg"), FileMode.Create)
                Dim writer As New BinaryWriter(stream)
                writer.Write(old)
                writer.Write(version)
                If version = "2.5A" Then writer.Write(True)
                Dim format As New BinaryFormatter
                Dim none() As String = {"N/A", "N/A", "N/A", "N/A"}
                ' Lists, in order: category names, their folders, two Boolean lists, two N/A
                ' lists, four empty string lists, an empty Boolean list and an empty Integer list.
                For Each list As ICollection In New ICollection() {New String() {"Bluegate Studios", "Demo Mods", "Total Conversions", "Other"}, New String() {"\LSI_CAT\", "\DEMO_CAT\", "\TCs_CAT\", "\OTHER_CAT\"}, New Boolean() {True, True, False, False}, New Boolean() {True, True, True, True}, none, none, New String() {}, New String() {}, New String() {}, New String() {}, New Boolean() {}, New Integer() {}}
                    format.Serialize(stream, New ArrayList(list))
                Next
            End Using
            Dim main As frmMain = StartProgram()
            ' Only four categories are written, yet six nodes are expected, so the upgrade must
            ' add the two missing built-in ones.
            Assert.Equal(6, main.tre_Catagories.Nodes.Count)
            Assert.Equal({old, "N/A", "1.0B"}, {clsCore.EAWDPath, clsCore.EAWPath, clsCore.AppVer})
            Assert.Equal(version = "2.5A", clsCore.SaveLog)
            Assert.Contains("eawmm.cfg is out of date!", main.txtLog.Text)

            ' clsCore fields are shared, so CataNames is emptied to keep the previous start's
            ' categories from being loaded twice.
            clsCore.CataNames.Clear()
            main = StartProgram()
            Assert.Contains("eawmm.cfg found! Information loaded!", main.txtLog.Text)
            Assert.Equal(6, main.tre_Catagories.Nodes.Count)
        Next
    End Sub

    ''' <summary>
    ''' Runs the program as a separate mono process, finds its new window with xdotool, and opens
    ''' the File menu with alt+f and picks Quit with q. It then checks that the saved settings list
    ''' a.mod, which was written after the earlier in-process start.
    ''' </summary>
    <Fact>
    Public Sub QuitFromTheFileMenuSavesTheSettings()
        Dim folder As String = NewWorkFolder()
        StartProgram()
        WriteMod(folder & "/mods", "a.mod", "A", {})
        Dim program As New Diagnostics.ProcessStartInfo("mono", """" & GetType(frmMain).Assembly.Location & """") With {.WorkingDirectory = folder, .UseShellExecute = False}
        ' Window ids present before the launch are recorded, so Except leaves only the new window.
        Dim before() As String = Xdotool("search --name ""Empire At War - Mod Manager""").Split(ControlChars.Lf)
        Using running As Diagnostics.Process = Diagnostics.Process.Start(program)
            Dim window As String = Nothing
            ' Tries up to 100 times at 200 ms, about 20 seconds, for the window to appear.
            For i As Integer = 1 To 100
                window = Xdotool("search --name ""Empire At War - Mod Manager""").Split(ControlChars.Lf).Except(before).FirstOrDefault()
                If window IsNot Nothing Then Exit For
                Threading.Thread.Sleep(200)
            Next
            Threading.Thread.Sleep(1000)
            Xdotool("windowfocus --sync " & window & " key alt+f")
            Threading.Thread.Sleep(500)
            Xdotool("key q")
            Assert.True(running.WaitForExit(20000))
        End Using
        Using stream As New FileStream(Path.Combine(folder, "eawmm.cfg"), FileMode.Open)
            Dim reader As New BinaryReader(stream)
            ' Skips the header written on quit (two strings, a Boolean and a string), then six
            ' lists, so the seventh deserialized list holds the mod file names.
            reader.ReadString() : reader.ReadString() : reader.ReadBoolean() : reader.ReadString()
            Dim format As New BinaryFormatter
            For i As Integer = 1 To 6
                format.Deserialize(stream)
            Next
            Assert.Contains("a.mod", CType(format.Deserialize(stream), ArrayList).Cast(Of String)())
        End Using
    End Sub

    ''' <summary>
    ''' Reads all standard output before WaitForExit so a full pipe cannot stall the tool. Trim
    ''' drops the trailing newline, so splitting on a line feed gives one window id per line.
    ''' </summary>
    Private Shared Function Xdotool(ByVal arguments As String) As String
        Dim start As New Diagnostics.ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using tool As Diagnostics.Process = Diagnostics.Process.Start(start)
            Dim output As String = tool.StandardOutput.ReadToEnd().Trim()
            tool.WaitForExit()
            Return output
        End Using
    End Function

End Class
