' Drives the main window of a mod manager for a game. It mirrors shared parallel lists into the
' tre_Catagories tree: the Cata* lists hold categories and the Mods* lists hold mods, each matched
' by index. It keeps those lists, the tree and the mods folders on disk in step when categories or
' mods are added, edited, moved, deleted, activated or deactivated. Load calls CCore.Startup, adds
' category nodes, calls CCore.ModCheck and then adds mod nodes; every later handler finds nodes
' again by their text. The lists are written to eawmm.cfg when the program quits or the window
' closes. The game is started with Shell and watched by a timer until its process exits.
Imports System.IO
Imports LSI
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Diagnostics
Imports EmpireAtWarMods.clsCore

Public Class frmMain

    ''' <summary>
    ''' The single shared clsCore instance. Every startup, mod-info, move, activate and deactivate
    ''' call in this form goes through it, so there is one set of core state for the whole window.
    ''' </summary>
    Public Shared CCore As New clsCore
    ''' <summary>
    ''' The dialog forms are created once, when the class is first used, and each ShowDialog call
    ''' reuses them. Values set on a dialog before it is shown therefore stay on it between
    ''' openings, as MI_CFG_Click relies on when it fills FCFG.
    ''' </summary>
    Public Shared About As New frmAbout
    Public Shared Add As New frmAdd
    Public Shared Edit As New frmEdit
    Public Shared FMove As New frmMove
    Public Shared FCFG As New frmCFG
    Public Shared FModOpt As New frmModOpts
    ''' <summary>
    ''' Set to the running instance at the start of frmMain_Load, so it is Nothing until the form
    ''' has loaded. Because it is public and shared, code outside the form can reach this instance
    ''' through it.
    ''' </summary>
    Public Shared FMain As frmMain

    ''' <summary>
    ''' True from a successful launch until TmrPrgs_Tick sees the process exit. While it is True,
    ''' all run menu handlers do nothing, so only one game process is tracked at a time.
    ''' </summary>
    Private EAWrunning As Boolean
    ''' <summary>
    ''' Process object taken from the id that Shell returns. TmrPrgs_Tick reads HasExited on it, so
    ''' it is assigned in each run handler before TmrPrgs is enabled.
    ''' </summary>
    Private EAW As System.Diagnostics.Process
    ''' <summary>
    ''' Process id returned by Shell. It is held as a Double and passed straight to
    ''' Process.GetProcessById.
    ''' </summary>
    Private EAWid As Double
    ''' <summary>
    ''' Text last shown in the status bar. tmrStatus_Tick and TmrPrgs_Tick set it back to Ready.
    ''' </summary>
    Private StatusText As String
    ''' <summary>
    ''' True while an add, edit, move, activate or deactivate runs. tmrStatus_Tick resets the status
    ''' text only after this is False again.
    ''' </summary>
    Private StatusBool As Boolean
    ''' <summary>
    ''' Scratch list of Cata indexes. GetNumbers fills it and Removesubcatas reads only its first
    ''' item before GetNumbers fills it again.
    ''' </summary>
    Private tmparray As New ArrayList
    ''' <summary>
    ''' While True, Timer1 keeps scrolling the log to its end. Load sets it at its start and clears
    ''' it at its end.
    ''' </summary>
    Private ForceLogScroll As Boolean

    ''' <summary>
    ''' InitializeComponent creates the designer controls, which have to exist before Load or any
    ''' handler touches them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds the tree in two passes: first categories, then mods. Mod placement looks up category
    ''' and sub-category nodes by their text, so those nodes must already exist. Startup runs before
    ''' either pass, so the lists are only read after it returns, and ModCheck runs between the
    ''' passes.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' From here on, other code can reach this window through the shared FMain.
        FMain = Me

        ' Startup adds several log lines in a row. This flag keeps Timer1 scrolling the log box to
        ' the newest line until Load clears it.
        ForceLogScroll = True
        txtLog.Text = "Log Window Ready:" & vbCrLf & "Mod Manager Loading Started...."
        'Make txtLog scroll to show newest entry
        txtLog.SelectionStart = txtLog.TextLength
        txtLog.ScrollToCaret()

        CCore.Startup()

        ' Sets the buttons and info panel from the shared CurrMod values as they stand after
        ' Startup, before any node is selected.
        checkCurrMod()

        ' CataNum advances in step with the enumerator, so each name is paired with the entry at
        ' the same index in CataIsSubCata.
        Dim CataNameEnum As IEnumerator = CataNames.GetEnumerator()
        Dim CataNum As Double
        Dim CataNodeNum As String
        Dim CataNodeParrent As Integer
        Dim CataNodeSearch As Integer

        CataNum = 0

        ' One pass per CataNames entry, in list order. A sub-category can therefore only attach to
        ' a parent whose node an earlier pass has already created.
        Do While CataNameEnum.MoveNext()

            Console.WriteLine(CataNameEnum.Current)
            Console.WriteLine(CataIsSubCata.Item(CataNum))

            ' A parent value of N/A marks a top-level category. Any other value is the name of the
            ' category the entry belongs under.
            If CataIsSubCata.Item(CataNum) = "N/A" Then

                ' Nodes.Add returns the new node's index. It is turned into a string here and back
                ' into an integer below to address the node. Image 0 is the image used for every
                ' category and sub-category node.
                CataNodeNum = tre_Catagories.Nodes.Add(New TreeNode(CataNameEnum.Current)).ToString

                tre_Catagories.Nodes(Convert.ToInt32(CataNodeNum)).ImageIndex = 0
                tre_Catagories.Nodes(Convert.ToInt32(CataNodeNum)).SelectedImageIndex = 0

            Else

                ' Linear scan of the top-level nodes for the parent's name, where the last match
                ' wins. If nothing matches, CataNodeParrent keeps its value from the previous
                ' sub-category (0 the first time), so the parent must come earlier in CataNames
                ' than its sub-categories.
                CataNodeSearch = 0

                Do Until CataNodeSearch = tre_Catagories.GetNodeCount(False)

                    If tre_Catagories.Nodes(CataNodeSearch).Text = CataIsSubCata.Item(CataNum) Then

                        CataNodeParrent = CataNodeSearch

                    End If

                    CataNodeSearch = CataNodeSearch + 1

                Loop

                ' Example: CataNames holds Maps, Units, Space and CataIsSubCata holds N/A, N/A,
                ' Maps. The scan finds Maps at top-level index 0, so Space is added as the first
                ' child of node 0.
                CataNodeNum = tre_Catagories.Nodes(CataNodeParrent).Nodes.Add(New TreeNode(CataNameEnum.Current)).ToString

                tre_Catagories.Nodes(CataNodeParrent).Nodes(Convert.ToInt32(CataNodeNum)).ImageIndex = 0
                tre_Catagories.Nodes(CataNodeParrent).Nodes(Convert.ToInt32(CataNodeNum)).SelectedImageIndex = 0
            End If
            ' The counter is advanced for every entry, top-level or not, so it stays equal to the
            ' enumerator's position.
            CataNum = CataNum + 1
        Loop

        ' ModCheck runs after the category nodes exist and before any mod node is added. The mod
        ' lists are read only after it returns.
        CCore.ModCheck()

        ' The loop count comes from ModsFileName, but each pass reads ModsName, ModsCata,
        ' ModsinSubCata, ModsEAWVer and ModsActive at the same index, so those lists must be at
        ' least as long.
        Dim ModNameEnum As IEnumerator = ModsFileName.GetEnumerator()
        Dim SelModNum As Double
        Dim NewModNodeNum As String
        Dim ModNodeSearch As Integer
        Dim ModCataSearch As Integer
        Dim ModCataSearch2 As Integer
        Dim ModSubCataSearch As Integer

        SelModNum = 0

        Do While ModNameEnum.MoveNext()
            Console.WriteLine(ModNameEnum.Current)

            ' A mod whose name is N/A gets no node. SelModNum still advances at the end of the
            ' pass, so later mods keep their index into the other lists.
            If ModsName.Item(SelModNum) = "N/A" Then
            Else
                ' Placement depends on two fields. If ModsCata is N/A the mod goes at the top
                ' level. Otherwise, if ModsinSubCata is N/A it goes under its category. Otherwise
                ' it goes under the sub-category inside that category.
                If ModsCata.Item(SelModNum) = "N/A" Then
                    NewModNodeNum = tre_Catagories.Nodes.Add(New TreeNode(ModsName.Item(SelModNum))).ToString

                    ' Image choice, also used by the activate and deactivate handlers: an inactive
                    ' DEMO mod gets 1, an active DEMO mod 2, an inactive mod of any other version
                    ' 3 and an active one 4. Example: an active mod whose ModsEAWVer is anything
                    ' other than DEMO gets image 4.
                    If ModsEAWVer.Item(SelModNum) = "DEMO" Then
                        If ModsActive.Item(SelModNum) = True Then
                            tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 2
                            tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 2
                        Else
                            tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 1
                            tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 1
                        End If
                    Else
                        If ModsActive.Item(SelModNum) = True Then
                            tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 4
                            tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 4
                        Else
                            tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 3
                            tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 3
                        End If
                    End If
                Else
                    If ModsinSubCata.Item(SelModNum) = "N/A" Then
                        ' Same last-match scan as in the category pass. If the category name is
                        ' not a top-level node, ModCataSearch keeps its earlier value (0 at first)
                        ' and the mod is placed under that node.
                        ModNodeSearch = 0

                        Do Until ModNodeSearch = tre_Catagories.GetNodeCount(False)

                            If tre_Catagories.Nodes(ModNodeSearch).Text = ModsCata.Item(SelModNum) Then
                                ModCataSearch = ModNodeSearch
                            End If
                            ModNodeSearch = ModNodeSearch + 1
                        Loop
                        NewModNodeNum = tre_Catagories.Nodes(ModCataSearch).Nodes.Add(New TreeNode(ModsName.Item(SelModNum))).ToString

                        If ModsEAWVer.Item(SelModNum) = "DEMO" Then
                            If ModsActive.Item(SelModNum) = True Then
                                tre_Catagories.Nodes(ModCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 2
                                tre_Catagories.Nodes(ModCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 2
                            Else
                                tre_Catagories.Nodes(ModCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 1
                                tre_Catagories.Nodes(ModCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 1
                            End If
                        Else
                            If ModsActive.Item(SelModNum) = True Then
                                tre_Catagories.Nodes(ModCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 4
                                tre_Catagories.Nodes(ModCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 4
                            Else
                                tre_Catagories.Nodes(ModCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 3
                                tre_Catagories.Nodes(ModCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 3
                            End If
                        End If
                    Else
                        ' Two scans: first the category among the top-level nodes, then the
                        ' sub-category among that category's children. The mod node is added one
                        ' level deeper, as the third level of the tree.
                        ModNodeSearch = 0
                        Do Until ModNodeSearch = tre_Catagories.GetNodeCount(False)

                            If tre_Catagories.Nodes(ModNodeSearch).Text = ModsCata.Item(SelModNum) Then
                                ModCataSearch2 = ModNodeSearch
                            End If

                            ModNodeSearch = ModNodeSearch + 1

                        Loop
                        ModNodeSearch = 0
                        Do Until ModNodeSearch = tre_Catagories.Nodes(ModCataSearch2).GetNodeCount(False)

                            If tre_Catagories.Nodes(ModCataSearch2).Nodes(ModNodeSearch).Text = ModsinSubCata.Item(SelModNum) Then
                                ModSubCataSearch = ModNodeSearch
                            End If

                            ModNodeSearch = ModNodeSearch + 1

                        Loop
                        NewModNodeNum = tre_Catagories.Nodes(ModCataSearch2).Nodes(ModSubCataSearch).Nodes.Add(New TreeNode(ModsName.Item(SelModNum))).ToString

                        If ModsEAWVer.Item(SelModNum) = "DEMO" Then
                            If ModsActive.Item(SelModNum) = True Then
                                tre_Catagories.Nodes(ModCataSearch2).Nodes(ModSubCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 2
                                tre_Catagories.Nodes(ModCataSearch2).Nodes(ModSubCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 2
                            Else
                                tre_Catagories.Nodes(ModCataSearch2).Nodes(ModSubCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 1
                                tre_Catagories.Nodes(ModCataSearch2).Nodes(ModSubCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 1
                            End If
                        Else
                            If ModsActive.Item(SelModNum) = True Then
                                tre_Catagories.Nodes(ModCataSearch2).Nodes(ModSubCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 4
                                tre_Catagories.Nodes(ModCataSearch2).Nodes(ModSubCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 4
                            Else
                                tre_Catagories.Nodes(ModCataSearch2).Nodes(ModSubCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 3
                                tre_Catagories.Nodes(ModCataSearch2).Nodes(ModSubCataSearch).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 3
                            End If
                        End If
                    End If
                End If
            End If

            ' Incremented even for skipped mods, which keeps SelModNum equal to the ModsFileName
            ' position.
            SelModNum = SelModNum + 1
        Loop
        ' When both game versions are usable, MI_Run is hidden and MI_Run2, with its separate demo
        ' and full entries, stays. Otherwise MI_Run2 is hidden and the single MI_Run remains.
        If DemoUseable = True And RetailUseable = True Then
            MI_Run.Enabled = False
            MI_Run.Visible = False
        Else
            MI_Run2.Enabled = False
            MI_Run2.Visible = False
        End If
        ' The status text and the final log line are set only after both passes, so they appear
        ' once the tree is complete. Clearing ForceLogScroll lets Timer1 switch itself off on its
        ' next tick.
        StatusText = "Ready"
        stsBarInfoText.Text = StatusText
        UpdateLog("Mod Manager Startup Complete!")
        ForceLogScroll = False
    End Sub

    ''' <summary>
    ''' Logs, saves the lists and then calls End, which stops the program at once. SaveonQuit
    ''' therefore has to come before End, or the lists would not be written.
    ''' </summary>
    Private Sub MI_Quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_Quit.Click
        UpdateLog("Mod Manager Exited By User!" & vbCrLf & "END LOG")
        SaveonQuit()
        End
    End Sub

    ''' <summary>
    ''' Sets activate and deactivate from CurrModStatus, then lets CurrModAuthors = none override
    ''' them. That value counts as no mod selected and disables both buttons as well as the URL and
    ''' forum buttons. For a real mod, a URL or forum value of none shows N/A and disables only that
    ''' button.
    ''' </summary>
    Public Sub checkCurrMod()
        If CurrModStatus = False Then
            btnActivate.Enabled = True
            btnDeActivate.Enabled = False
        Else
            btnActivate.Enabled = False
            btnDeActivate.Enabled = True
        End If
        If CurrModAuthors = "none" Then
            txtInfo.Text = CurrModInfo
            btnActivate.Enabled = False
            btnDeActivate.Enabled = False

            txtAuthors.Text = "No Mod Selected"
            btnURL.Text = "N/A"
            btnURL.Enabled = False
            btnForum.Text = "N/A"
            btnForum.Enabled = False
        Else
            'mods tab stuff
            txtAuthors.Text = CurrModAuthors
            txtInfo.Text = CurrModInfo
            If CurrModURL = "none" Then
                btnURL.Text = "N/A"
                btnURL.Enabled = False
            Else
                btnURL.Text = CurrModURL
                btnURL.Enabled = True
            End If
            If CurrModFourm = "none" Then
                btnForum.Text = "N/A"
                btnForum.Enabled = False
            Else
                btnForum.Text = CurrModFourm
                btnForum.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the selected node is a category or a mod by matching its text against
    ''' CataNames and then ModsName. The mod scan runs second, so a mod wins if a category has the
    ''' same name. CataModNum ends as the index in whichever list matched last. If neither list
    ''' matches, modcheck stays False and CataModNum stays 0, so category 0's flags are applied.
    ''' </summary>
    Private Sub tre_Catagories_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tre_Catagories.AfterSelect
        Dim modcheck As Boolean
        Dim CataSearch As IEnumerator = CataNames.GetEnumerator()
        Dim ModSearch As IEnumerator = ModsName.GetEnumerator()
        Dim CataModNum As Double

        Do While CataSearch.MoveNext()
            If CataSearch.Current = tre_Catagories.SelectedNode.Text Then
                modcheck = False
                CataModNum = CataNames.IndexOf(CataSearch.Current)
            End If
        Loop
        Do While ModSearch.MoveNext()
            If ModSearch.Current = tre_Catagories.SelectedNode.Text Then
                modcheck = True
                CataModNum = ModsName.IndexOf(ModSearch.Current)
            End If
        Loop

        ' For a mod, only Move is offered on the context menu. Add, edit and delete apply to
        ' categories.
        If modcheck = True Then
            CMI_Add.Enabled = False
            CMI_Edit.Enabled = False
            CMI_Del.Enabled = False
            CMI_Move.Enabled = True
            'Check Mod Active status
            If ModsActive.Item(CataModNum) = True Then
                CurrModStatus = True
                CMI_Active.Enabled = False
                CMI_Deactive.Enabled = True
                btnActivate.Enabled = False
                btnDeActivate.Enabled = True
            Else
                CurrModStatus = False
                CMI_Active.Enabled = True
                CMI_Deactive.Enabled = False
                btnActivate.Enabled = True
                btnDeActivate.Enabled = False
            End If
            ' A DEMO mod needs DemoUseable and a mod of any other version needs RetailUseable.
            ' Without the matching flag, both activate and deactivate are disabled whatever
            ' ModsActive says.
            If ModsEAWVer.Item(CataModNum) = "DEMO" Then
                If DemoUseable = False Then
                    CMI_Active.Enabled = False
                    CMI_Deactive.Enabled = False
                    btnActivate.Enabled = False
                    btnDeActivate.Enabled = False
                End If
            Else
                If RetailUseable = False Then
                    CMI_Active.Enabled = False
                    CMI_Deactive.Enabled = False
                    btnActivate.Enabled = False
                    btnDeActivate.Enabled = False
                End If
            End If

            Console.WriteLine(ModsCata.Item(CataModNum))
            ' The second ModInfo argument is the mod's folder below the mods directory. A
            ' top-level mod passes its ModsCata value itself (N/A). A category mod passes that
            ' category's folder. A sub-category mod passes the category folder followed by the
            ' sub-category folder; for example, folders \Maps and \Space give \Maps\Space.
            If ModsinSubCata.Item(CataModNum) = "N/A" Then
                If ModsCata.Item(CataModNum) = "N/A" Then

                    CCore.ModInfo(ModsFileName.Item(CataModNum), ModsCata.Item(CataModNum))
                Else
                    CCore.ModInfo(ModsFileName.Item(CataModNum), CataFolders.Item(CataNames.IndexOf(ModsCata.Item(CataModNum))))

                End If
            Else
                CCore.ModInfo(ModsFileName.Item(CataModNum), CataFolders.Item(CataNames.IndexOf(ModsCata.Item(CataModNum))) + CataFolders.Item(CataNames.IndexOf(ModsinSubCata.Item(CataModNum))))

            End If
            ' The panel is filled from the shared CurrMod values after ModInfo returns. The URL
            ' and forum buttons are disabled here when the value is N/A, whereas checkCurrMod
            ' tests for none.
            txtInfo.Text = CurrModInfo
            txtAuthors.Text = CurrModAuthors
            btnURL.Text = CurrModURL
            btnForum.Text = CurrModFourm
            If CurrModURL = "N/A" Then
                btnURL.Enabled = False
            Else
                btnURL.Enabled = True
            End If
            If CurrModFourm = "N/A" Then
                btnForum.Enabled = False
            Else
                btnForum.Enabled = True
            End If
            ' The file name is looked up by node text, so with duplicate display names it is the
            ' first matching mod's file.
            UpdateLog(ModsFileName.Item(ModsName.IndexOf(tre_Catagories.SelectedNode.Text)) + " file currently selected!")

        Else
            ' For a category node, the CurrMod values are reset to the none marker. A later
            ' checkCurrMod call then treats the panel as having no mod selected and disables its
            ' buttons.
            CMI_Active.Enabled = False
            CMI_Deactive.Enabled = False
            'mod tab stuff
            CurrModInfo = "Please select a mod from the catagories list to the left. Information about that mod will then be shown here and you can activate the mod."
            CurrModURL = "none"
            CurrModFourm = "none"
            CurrModAuthors = "none"
            CurrModStatus = False
            btnURL.Enabled = False
            btnForum.Enabled = False
            txtInfo.Text = CurrModInfo
            txtAuthors.Text = CurrModAuthors
            btnURL.Text = CurrModURL
            btnForum.Text = CurrModFourm
            btnActivate.Enabled = False
            btnDeActivate.Enabled = False

            ' Only sub-categories can be moved; a top-level category, whose parent is N/A, cannot.
            If CataIsSubCata.Item(CataModNum) = "N/A" Then
                CMI_Move.Enabled = False
            Else
                CMI_Move.Enabled = True
            End If

            ' Permission levels: a hardcoded category only allows adding beneath it. A category
            ' flagged in CataNotDelete allows add and edit but not delete. Any other category
            ' allows all three.
            If CataHardcoded.Item(CataModNum) = True Then
                CMI_Add.Enabled = True
                CMI_Edit.Enabled = False
                CMI_Del.Enabled = False
            Else
                If CataNotDelete.Item(CataModNum) = True Then
                    CMI_Add.Enabled = True
                    CMI_Edit.Enabled = True
                    CMI_Del.Enabled = False
                Else
                    CMI_Add.Enabled = True
                    CMI_Edit.Enabled = True
                    CMI_Del.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modal, so the main window waits until the about box is closed.
    ''' </summary>
    Private Sub MI_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_About.Click
        About.ShowDialog()
    End Sub

    ''' <summary>
    ''' Closing the window takes the same path as the quit menu item: log, save, then End.
    ''' </summary>
    Private Sub frmMain_Close(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        UpdateLog("Mod Manager Exited By User!" & vbCrLf & "END LOG")
        SaveonQuit()
        End
    End Sub

    ''' <summary>
    ''' Rewrites eawmm.cfg from its start. Four values go through BinaryWriter, then the thirteen
    ''' lists through BinaryFormatter on the same stream, category lists first and mod lists after.
    ''' Anything reading the file has to take the items in exactly this order. FileMode.Open throws
    ''' if eawmm.cfg does not exist, and nothing here catches that exception.
    ''' </summary>
    Public Sub SaveonQuit()
        Dim binWriter As BinaryWriter
        Dim filemyStream As FileStream = New FileStream(appDir & "\eawmm.cfg", FileMode.Open, FileAccess.ReadWrite)
        Dim binform As BinaryFormatter = New BinaryFormatter

        Console.WriteLine(EAWPath)
        binWriter = New BinaryWriter(filemyStream)

        ' Moving to position 0 makes the write start at the beginning of the existing file.
        binWriter.BaseStream.Seek(0, SeekOrigin.Begin)
        binWriter.Write(EAWPath)
        binWriter.Write(AppVer)
        binWriter.Write(SaveLog)
        binWriter.Write(EAWDPath)
        ' From here the BinaryFormatter writes to filemyStream directly, so each list follows the
        ' values BinaryWriter put on the same stream.
        binform.Serialize(filemyStream, CataNames)
        binform.Serialize(filemyStream, CataFolders)
        binform.Serialize(filemyStream, CataHardcoded)
        binform.Serialize(filemyStream, CataNotDelete)
        binform.Serialize(filemyStream, CataIsSubCata)
        binform.Serialize(filemyStream, CataSubDepend)
        binform.Serialize(filemyStream, ModsFileName)
        binform.Serialize(filemyStream, ModsName)
        binform.Serialize(filemyStream, ModsCata)
        binform.Serialize(filemyStream, ModsinSubCata)
        binform.Serialize(filemyStream, ModsActive)
        binform.Serialize(filemyStream, ModsActiveOpt)
        binform.Serialize(filemyStream, ModsEAWVer)

        ' Closing the BinaryWriter also closes its base stream, so the second Close finds
        ' filemyStream already closed.
        binWriter.Close()
        filemyStream.Close()
    End Sub

    ''' <summary>
    ''' Opens verhist.txt from the application folder with whatever program the shell associates
    ''' with it. On failure, the message is logged and passed to ErrHandler.Errorhandle with fixed
    ''' codes.
    ''' </summary>
    Private Sub MI_VerHist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_VerHist.Click
        Dim VerHistName As String = "\verhist.txt"
        Console.WriteLine(appDir)
        Try
            Process.Start(appDir & VerHistName)
        Catch ERRORcheck As Exception
            UpdateLog("!!!ERROR!!! - Viewing verhist.txt! - See Error Window!")
            ErrHandler.Errorhandle(ERRORcheck.Message, 65, 1, False)
        End Try
    End Sub

    ''' <summary>
    ''' The form timer can only tick between handlers, so the busy text set by an operation stays
    ''' until the first tick after StatusBool is False again. That tick also switches the timer off.
    ''' </summary>
    Private Sub tmrStatus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatus.Tick
        If StatusBool = False Then
            tmrStatus.Enabled = False
            StatusText = "Ready"
            stsBarInfoText.Text = StatusText
        End If
    End Sub

    ''' <summary>
    ''' LoadAdd receives the selected node's text before the modal dialog is shown. The log line is
    ''' written between the two calls.
    ''' </summary>
    Private Sub CMI_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMI_Add.Click
        Console.WriteLine(tre_Catagories.SelectedNode.Text)
        Add.LoadAdd(tre_Catagories.SelectedNode.Text)
        UpdateLog("User attempting to add new catagory or sub-catagory to/above " & tre_Catagories.SelectedNode.Text)
        Add.ShowDialog()
    End Sub

    ''' <summary>
    ''' Adds either a top-level category (IsSubCat False) or a sub-category under SelectedCat to the
    ''' Cata lists, the tree and the disk. The parameters are untyped, so tests such as IsSubCat =
    ''' False are late-bound. For a sub-category, HasDependt is either None or the display name of a
    ''' mod to move into the new folder.
    ''' </summary>
    Public Sub CreateNewCatagory(ByVal IsSubCat, ByVal CatName, ByVal DirName, ByVal SelectedCat, ByVal HasDependt, ByVal IsDeletable)

        Console.WriteLine(IsSubCat)
        Console.WriteLine(CatName)
        Console.WriteLine(DirName)
        Console.WriteLine(SelectedCat)
        Console.WriteLine(HasDependt)
        Console.WriteLine(IsDeletable)

        Dim NewCatNum As Integer
        Dim CurrentCatNum As Double
        Dim CatagoryNodeNum As Integer
        Dim CurrentNodeNum As Integer
        Dim NewSubCataNodeNum As String
        Dim ModsontheMove As Double
        Dim moveto As String
        Dim movefrom As String
        Dim subcatanodenum As Integer
        Dim ModNodeNum As Integer

        ' StatusBool stays True until the last line, so tmrStatus keeps the busy text up. The
        ' timer is enabled now so that it resets the text once StatusBool is cleared.
        StatusBool = True
        tmrStatus.Enabled = True

        If IsSubCat = False Then
            StatusText = "Creating New Catagory..."
            stsBarInfoText.Text = StatusText

            ' Each of the six Cata lists gets one entry in this branch, so they stay the same
            ' length. N/A in CataIsSubCata and CataSubDepend marks a top-level category with no
            ' dependent mod, and a new category is never hardcoded.
            CataNames.Add(CatName)
            CataFolders.Add(DirName)
            CataIsSubCata.Add("N/A")
            CataSubDepend.Add("N/A")
            ' The caller's flag is inverted because the list stores the opposite, not-deletable.
            ' Example: IsDeletable True stores False in CataNotDelete, which later lets
            ' AfterSelect enable Delete for this category.
            If IsDeletable = True Then
                IsDeletable = False
            Else
                IsDeletable = True
            End If
            CataNotDelete.Add(IsDeletable)
            CataHardcoded.Add(False)

            NewCatNum = 0

            ' The lists receive the new category at the end, but the tree inserts it before the
            ' node named SelectedCat. Load rebuilds in list order, so after a restart the category
            ' appears after the older ones. If CatName already exists, IndexOf returns the earlier
            ' entry.
            CurrentCatNum = CataNames.IndexOf(CatName)
            Console.WriteLine(CurrentCatNum.ToString)

            Do Until NewCatNum = tre_Catagories.GetNodeCount(False)

                If tre_Catagories.Nodes(NewCatNum).Text = SelectedCat Then
                    CatagoryNodeNum = NewCatNum
                End If

                NewCatNum = NewCatNum + 1

            Loop

            Console.WriteLine(CatagoryNodeNum.ToString)

            ' Insert shifts the selected node and every node after it down by one place. The new
            ' node is therefore found again by text below rather than through a stored index.
            tre_Catagories.Nodes.Insert(CatagoryNodeNum, New TreeNode(CataNames.Item(CurrentCatNum)))

            NewCatNum = 0

            Do Until NewCatNum = tre_Catagories.GetNodeCount(False)

                If tre_Catagories.Nodes(NewCatNum).Text = CataNames.Item(CurrentCatNum) Then
                    CurrentNodeNum = NewCatNum
                End If

                NewCatNum = NewCatNum + 1

            Loop

            Console.WriteLine(CurrentNodeNum.ToString)
            tre_Catagories.Nodes(Convert.ToInt32(CurrentNodeNum)).ImageIndex = 0
            tre_Catagories.Nodes(Convert.ToInt32(CurrentNodeNum)).SelectedImageIndex = 0

            ' Folder values are appended straight after \mods, so they carry their own leading
            ' separator. Example: a folder value of \Maps creates appDir\mods\Maps.
            Directory.CreateDirectory(appDir + "\mods" + CataFolders.Item(CurrentCatNum))
            UpdateLog(CatName + " - Catagory sucessfuly added!")
        Else
            StatusText = "Creating New Sub-Catagory..."
            stsBarInfoText.Text = StatusText
            ' In this branch CataSubDepend is appended only at the end, after HasDependt has been
            ' converted. Until then that list is one entry shorter than the other five Cata lists.
            CataNames.Add(CatName)
            CataFolders.Add(DirName)
            CataIsSubCata.Add(SelectedCat)
            If IsDeletable = True Then
                IsDeletable = False
            Else
                IsDeletable = True
            End If
            CataNotDelete.Add(IsDeletable)
            CataHardcoded.Add(False)
            NewCatNum = 0
            CurrentCatNum = CataNames.IndexOf(CatName)
            Console.WriteLine(CurrentCatNum.ToString)

            Do Until NewCatNum = tre_Catagories.GetNodeCount(False)

                If tre_Catagories.Nodes(NewCatNum).Text = SelectedCat Then
                    CatagoryNodeNum = NewCatNum
                End If

                NewCatNum = NewCatNum + 1

            Loop

            Console.WriteLine(CatagoryNodeNum.ToString)

            ' The sub-category node is appended as the last child of its category node. Its index,
            ' kept in subcatanodenum, is used below to hang the dependent mod's node beneath it.
            subcatanodenum = tre_Catagories.Nodes(CatagoryNodeNum).Nodes.Add(New TreeNode(CataNames.Item(CurrentCatNum))).ToString

            Console.WriteLine(subcatanodenum.ToString)
            tre_Catagories.Nodes(CatagoryNodeNum).Nodes(subcatanodenum).ImageIndex = 0
            tre_Catagories.Nodes(CatagoryNodeNum).Nodes(subcatanodenum).SelectedImageIndex = 0

            ' Sub-category folders live inside their parent's folder, so the path is the parent's
            ' folder followed by the new folder, for example appDir\mods\Maps\Space.
            Directory.CreateDirectory(appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(SelectedCat)) + CataFolders.Item(CurrentCatNum))

            ' None from the caller means no dependent mod, and it is stored as N/A, the marker
            ' used throughout the lists.
            If HasDependt = "None" Then
                HasDependt = "N/A"
            Else

                ' The mod is found by display name. ModInfo is then called with its current
                ' folder, built the same three ways as in tre_Catagories_AfterSelect, before
                ' MoveMod uses CurrModPath.
                ModsontheMove = ModsName.IndexOf(HasDependt)

                If ModsCata.Item(ModsontheMove) = "N/A" Then
                    CCore.ModInfo(ModsFileName.Item(ModsontheMove), "N/A")
                Else
                    If ModsinSubCata.Item(ModsontheMove) = "N/A" Then
                        CCore.ModInfo(ModsFileName.Item(ModsontheMove), CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove))))
                    Else
                        CCore.ModInfo(ModsFileName.Item(ModsontheMove), CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove))) + CataFolders.Item(CataNames.IndexOf(ModsinSubCata.Item(ModsontheMove))))
                    End If
                End If

                ' In every MoveMod call in this form, the third argument is the folder the mod is
                ' in now and the fourth is the folder it moves to. Here that means moveto then
                ' movefrom, the reverse of what the local names suggest.
                If ModsCata.Item(ModsontheMove) = "N/A" Then
                    moveto = appDir & "\mods\"
                Else
                    If ModsinSubCata.Item(ModsontheMove) = "N/A" Then
                        moveto = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove)))
                    Else
                        moveto = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove))) + CataFolders.Item(CataNames.IndexOf(ModsinSubCata.Item(ModsontheMove)))
                    End If
                End If

                movefrom = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(SelectedCat)) + CataFolders.Item(CurrentCatNum)
                Console.WriteLine(moveto)
                Console.WriteLine(movefrom)
                CCore.MoveMod(ModsFileName.Item(ModsontheMove), CurrModPath, moveto, movefrom)

                ' The mod's new node goes under the newly created sub-category with image 1,
                ' whatever its version or active state.
                NewSubCataNodeNum = tre_Catagories.Nodes(CatagoryNodeNum).Nodes(subcatanodenum).Nodes.Add(New TreeNode(ModsName.Item(ModsontheMove))).ToString

                tre_Catagories.Nodes(CatagoryNodeNum).Nodes(subcatanodenum).Nodes(Convert.ToInt32(NewSubCataNodeNum)).ImageIndex = 1
                tre_Catagories.Nodes(CatagoryNodeNum).Nodes(subcatanodenum).Nodes(Convert.ToInt32(NewSubCataNodeNum)).SelectedImageIndex = 1

                ' The old node is found through the mod's current ModsCata and ModsinSubCata
                ' values, which are changed only after the removal. Swapping these two steps would
                ' make the search look in the new location.
                If ModsCata.Item(ModsontheMove) = "N/A" Then
                    NewCatNum = 0
                    Do Until NewCatNum = tre_Catagories.GetNodeCount(False)
                        If tre_Catagories.Nodes(NewCatNum).Text = ModsName.Item(ModsontheMove) Then
                            CatagoryNodeNum = NewCatNum
                        End If

                        NewCatNum = NewCatNum + 1

                    Loop

                    ' A top-level mod node is located among the root nodes by its display name and
                    ' removed there.
                    tre_Catagories.Nodes.Remove(tre_Catagories.Nodes(CatagoryNodeNum))
                Else
                    If ModsinSubCata.Item(ModsontheMove) = "N/A" Then
                        NewCatNum = 0
                        Do Until NewCatNum = tre_Catagories.GetNodeCount(False)
                            If tre_Catagories.Nodes(NewCatNum).Text = ModsCata.Item(ModsontheMove) Then
                                CatagoryNodeNum = NewCatNum
                            End If

                            NewCatNum = NewCatNum + 1

                        Loop
                        NewCatNum = 0
                        Do Until NewCatNum = tre_Catagories.Nodes(CatagoryNodeNum).GetNodeCount(False)
                            If tre_Catagories.Nodes(CatagoryNodeNum).Nodes(NewCatNum).Text = ModsName.Item(ModsontheMove) Then
                                subcatanodenum = NewCatNum
                            End If
                            NewCatNum = NewCatNum + 1
                        Loop
                        tre_Catagories.Nodes.Remove(tre_Catagories.Nodes(CatagoryNodeNum).Nodes(subcatanodenum))
                    Else
                        NewCatNum = 0
                        Do Until NewCatNum = tre_Catagories.GetNodeCount(False)
                            If tre_Catagories.Nodes(NewCatNum).Text = ModsCata.Item(ModsontheMove) Then
                                CatagoryNodeNum = NewCatNum
                            End If

                            NewCatNum = NewCatNum + 1

                        Loop
                        NewCatNum = 0
                        Do Until NewCatNum = tre_Catagories.Nodes(CatagoryNodeNum).GetNodeCount(False)
                            If tre_Catagories.Nodes(CatagoryNodeNum).Nodes(NewCatNum).Text = ModsinSubCata.Item(ModsontheMove) Then
                                subcatanodenum = NewCatNum
                            End If
                            NewCatNum = NewCatNum + 1
                        Loop
                        NewCatNum = 0

                        Do Until NewCatNum = tre_Catagories.Nodes(CatagoryNodeNum).Nodes(subcatanodenum).GetNodeCount(False)
                            If tre_Catagories.Nodes(CatagoryNodeNum).Nodes(subcatanodenum).Nodes(NewCatNum).Text = ModsName.Item(ModsontheMove) Then
                                ModNodeNum = NewCatNum
                            End If

                            NewCatNum = NewCatNum + 1

                        Loop
                        tre_Catagories.Nodes.Remove(tre_Catagories.Nodes(CatagoryNodeNum).Nodes(subcatanodenum).Nodes(ModNodeNum))
                    End If
                End If

                ' Only now does the mod point at its new home: ModsinSubCata holds the new
                ' sub-category name and ModsCata holds the category it sits in.
                ModsinSubCata(ModsontheMove) = CatName
                ModsCata(ModsontheMove) = SelectedCat
            End If
            ' This append brings CataSubDepend back to the same length as the other Cata lists.
            CataSubDepend.Add(HasDependt)
            UpdateLog(CatName + " - Sub-Catagory Sucesfully Added to: " + SelectedCat)
        End If

        StatusBool = False
    End Sub

    ''' <summary>
    ''' Deletes the selected category or sub-category after confirmation. If it holds mods, the user
    ''' chooses between dropping those mods from the Mods lists and moving them out: category mods
    ''' go to the tree root and sub-category mods go to the parent category. Every path deletes the
    ''' folder recursively first, then the Cata entries, then the tree node. The folder path is
    ''' built from CataFolders, so the disk delete must come before those entries are removed.
    ''' </summary>
    Private Sub CMI_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMI_Del.Click
        Dim ModsontheMove As Double
        Dim IsLastCatagory As Boolean = False
        Dim ModsEnum As IEnumerator
        Dim CatSubEnum As IEnumerator
        Dim ModSubEnum As IEnumerator
        Console.WriteLine(tre_Catagories.SelectedNode.Text)
        Dim CataNodeSearch As Integer
        Dim CataNodeSearch2 As Integer
        Dim DeletingNodeNum As Integer
        Dim DeletingNodeNum2 As Integer
        Dim SubCataNodeSearch As Double
        Dim SubDeletingNodeNum As Integer
        Dim NewModNodeNum As String
        Dim CatagoryNodeNum As Integer

        ' A parent value of N/A means the selection is a top-level category; anything else means a
        ' sub-category.
        If CataIsSubCata(CataNames.IndexOf(tre_Catagories.SelectedNode.Text)) = "N/A" Then

            If MessageBox.Show("Are you sure you wish to delete the catagory: " & tre_Catagories.SelectedNode.Text & " and any/all sub-catagories contained in it?", "Catagory Deletion Confirmation Dialog", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                ' IsLastCatagory becomes True if any mod names this category in ModsCata, or if
                ' any mod names one of its sub-categories in ModsinSubCata. It decides whether the
                ' second question about the mods is asked.
                ModsEnum = ModsCata.GetEnumerator()

                Do While ModsEnum.MoveNext()
                    If ModsEnum.Current = tre_Catagories.SelectedNode.Text Then
                        IsLastCatagory = True
                    End If
                Loop
                CatSubEnum = CataIsSubCata.GetEnumerator()

                Do While CatSubEnum.MoveNext()
                    If CatSubEnum.Current = tre_Catagories.SelectedNode.Text Then
                        ModSubEnum = ModsinSubCata.GetEnumerator()

                        Do While ModSubEnum.MoveNext()
                            If ModSubEnum.Current = CatSubEnum.Current Then
                                IsLastCatagory = True
                            End If

                        Loop
                    End If
                Loop

                If IsLastCatagory = True Then
                    If MessageBox.Show("There are mods contained in the catagory or/and sub-catagories. Do you wish to delete these mods as well? (If no the mods will be moved to the root of the catagory list, ie will no longer have any cataogry)", "Mods Deletion Confirmation Dialog", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                        'Delete all the mods in the catagory here!

                        CataNodeSearch = 0
                        ' The category's top-level node is found by its text. The lists are then
                        ' cleaned up by walking that node's children.
                        DeletingNodeNum = 0
                        Do Until CataNodeSearch = tre_Catagories.GetNodeCount(False)

                            If tre_Catagories.Nodes(CataNodeSearch).Text = tre_Catagories.SelectedNode.Text Then
                                DeletingNodeNum = CataNodeSearch

                            End If

                            CataNodeSearch = CataNodeSearch + 1

                        Loop
                        CataNodeSearch = 0
                        SubCataNodeSearch = 0
                        ' Walks the category node's children. A child whose text is a category
                        ' name is a sub-category whose own children are mods. A child whose text
                        ' is a mod name is a mod sitting directly in the category.
                        Do Until CataNodeSearch = tre_Catagories.Nodes(DeletingNodeNum).GetNodeCount(False)

                            If CataNames.Contains(tre_Catagories.Nodes(DeletingNodeNum).Nodes(CataNodeSearch).Text) = True Then
                                DeletingNodeNum2 = CataNodeSearch

                                CataNodeSearch2 = 0
                                Do Until CataNodeSearch2 = tre_Catagories.Nodes(DeletingNodeNum).Nodes(DeletingNodeNum2).GetNodeCount(False)

                                    ModsontheMove = ModsName.IndexOf(tre_Catagories.Nodes(DeletingNodeNum).Nodes(DeletingNodeNum2).Nodes(CataNodeSearch2).Text)

                                    ' The same index is removed from every mod list, so later
                                    ' indices shift down together.
                                    ModsFileName.RemoveAt(ModsontheMove)
                                    ModsName.RemoveAt(ModsontheMove)
                                    ModsinSubCata.RemoveAt(ModsontheMove)
                                    ModsActive.RemoveAt(ModsontheMove)
                                    ModsCata.RemoveAt(ModsontheMove)
                                    ModsActiveOpt.RemoveAt(ModsontheMove)
                                    ModsEAWVer.RemoveAt(ModsontheMove)
                                    ' TrimToSize only releases spare capacity; counts and indexes
                                    ' are unchanged by it.
                                    ModsActive.TrimToSize()
                                    ModsCata.TrimToSize()
                                    ModsFileName.TrimToSize()
                                    ModsinSubCata.TrimToSize()
                                    ModsName.TrimToSize()

                                    ' The tree is not changed inside this loop, so child counts
                                    ' and positions stay fixed while the lists shrink.
                                    CataNodeSearch2 = CataNodeSearch2 + 1

                                Loop

                                SubCataNodeSearch = SubCataNodeSearch + 1

                            End If
                            ' This test is made for every child, including those just handled as
                            ' sub-categories.
                            If ModsName.Contains(tre_Catagories.Nodes(DeletingNodeNum).Nodes(CataNodeSearch).Text) = True Then

                                ModsontheMove = ModsName.IndexOf(tre_Catagories.Nodes(DeletingNodeNum).Nodes(CataNodeSearch).Text)

                                ModsFileName.RemoveAt(ModsontheMove)
                                ModsName.RemoveAt(ModsontheMove)
                                ModsinSubCata.RemoveAt(ModsontheMove)
                                ModsActive.RemoveAt(ModsontheMove)
                                ModsCata.RemoveAt(ModsontheMove)
                                ModsActiveOpt.RemoveAt(ModsontheMove)
                                ModsEAWVer.RemoveAt(ModsontheMove)
                                ModsActive.TrimToSize()
                                ModsCata.TrimToSize()
                                ModsFileName.TrimToSize()
                                ModsinSubCata.TrimToSize()
                                ModsName.TrimToSize()

                            End If

                            CataNodeSearch = CataNodeSearch + 1
                        Loop

                        'Delete the directory and it's sub-directories.
                        Directory.Delete(appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(tre_Catagories.SelectedNode.Text)), True)

                        'List catagory and sub-catagories for removal
                        GetNumbers()

                        ' GetNumbers has already removed every sub-category of this category,
                        ' which shifts indexes. The category's own index is therefore looked up
                        ' only now.
                        CatagoryNodeNum = CataNames.IndexOf(tre_Catagories.SelectedNode.Text)

                        CataNames.RemoveAt(CatagoryNodeNum)
                        CataFolders.RemoveAt(CatagoryNodeNum)
                        CataHardcoded.RemoveAt(CatagoryNodeNum)
                        CataIsSubCata.RemoveAt(CatagoryNodeNum)
                        CataNotDelete.RemoveAt(CatagoryNodeNum)
                        CataSubDepend.RemoveAt(CatagoryNodeNum)
                        CataNames.TrimToSize()
                        CataFolders.TrimToSize()
                        CataHardcoded.TrimToSize()
                        CataNotDelete.TrimToSize()
                        CataSubDepend.TrimToSize()
                        CataIsSubCata.TrimToSize()

                        CataNodeSearch = 0

                        ' The category node is found by text again and removed last, taking all
                        ' its child nodes with it.
                        Do Until CataNodeSearch = tre_Catagories.GetNodeCount(False)

                            If tre_Catagories.Nodes(CataNodeSearch).Text = tre_Catagories.SelectedNode.Text Then
                                CatagoryNodeNum = CataNodeSearch
                            End If

                            CataNodeSearch = CataNodeSearch + 1

                        Loop
                        tre_Catagories.Nodes.RemoveAt(CatagoryNodeNum)

                    Else

                        ' Mods are moved out instead of dropped. Each one has its folder built
                        ' from the lists, is moved to the mods root, gets N/A in both ModsCata and
                        ' ModsinSubCata, and receives a new top-level node.
                        CataNodeSearch = 0
                        DeletingNodeNum = 0
                        Do Until CataNodeSearch = tre_Catagories.GetNodeCount(False)

                            If tre_Catagories.Nodes(CataNodeSearch).Text = tre_Catagories.SelectedNode.Text Then
                                DeletingNodeNum = CataNodeSearch
                            End If

                            CataNodeSearch = CataNodeSearch + 1

                        Loop
                        CataNodeSearch = 0
                        Do Until CataNodeSearch = tre_Catagories.Nodes(DeletingNodeNum).GetNodeCount(False)

                            If CataNames.Contains(tre_Catagories.Nodes(DeletingNodeNum).Nodes(CataNodeSearch).Text) = True Then
                                DeletingNodeNum2 = CataNodeSearch
                                CataNodeSearch2 = 0
                                Do Until CataNodeSearch2 = tre_Catagories.Nodes(DeletingNodeNum).Nodes(DeletingNodeNum2).GetNodeCount(False)

                                    ModsontheMove = ModsName.IndexOf(tre_Catagories.Nodes(DeletingNodeNum).Nodes(DeletingNodeNum2).Nodes(CataNodeSearch2).Text)

                                    ' For a mod inside a sub-category, the current folder is the
                                    ' category folder followed by the sub-category folder, and the
                                    ' destination is the mods root.
                                    CCore.ModInfo(ModsFileName.Item(ModsontheMove), CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove))) + CataFolders.Item(CataNames.IndexOf(ModsinSubCata.Item(ModsontheMove))))
                                    Dim moveto As String = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove))) + CataFolders.Item(CataNames.IndexOf(ModsinSubCata.Item(ModsontheMove)))
                                    Dim movefrom As String = appDir & "\mods\"
                                    Console.WriteLine(moveto)
                                    Console.WriteLine(movefrom)
                                    CCore.MoveMod(ModsFileName.Item(ModsontheMove), CurrModPath, moveto, movefrom)

                                    ModsinSubCata(ModsontheMove) = "N/A"
                                    ModsCata(ModsontheMove) = "N/A"
                                    ' New nodes are appended after the existing top-level nodes.
                                    ' DeletingNodeNum and the children being walked therefore keep
                                    ' their positions while the loop runs.
                                    NewModNodeNum = tre_Catagories.Nodes.Add(New TreeNode(ModsName.Item(ModsontheMove))).ToString

                                    tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 1
                                    tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 1

                                    CataNodeSearch2 = CataNodeSearch2 + 1

                                Loop

                            End If
                            If ModsName.Contains(tre_Catagories.Nodes(DeletingNodeNum).Nodes(CataNodeSearch).Text) = True Then
                                ModsontheMove = ModsName.IndexOf(tre_Catagories.Nodes(DeletingNodeNum).Nodes(CataNodeSearch).Text)

                                ' A mod directly in the category only needs the category's folder
                                ' as its current location.
                                CCore.ModInfo(ModsFileName.Item(ModsontheMove), CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove))))
                                Dim moveto As String = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove)))
                                Dim movefrom As String = appDir & "\mods\"
                                Console.WriteLine(moveto)
                                Console.WriteLine(movefrom)
                                CCore.MoveMod(ModsFileName.Item(ModsontheMove), CurrModPath, moveto, movefrom)

                                ModsinSubCata(ModsontheMove) = "N/A"
                                ModsCata(ModsontheMove) = "N/A"
                                NewModNodeNum = tre_Catagories.Nodes.Add(New TreeNode(ModsName.Item(ModsontheMove))).ToString

                                tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 1
                                tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 1
                            End If

                            CataNodeSearch = CataNodeSearch + 1
                        Loop

                        'Delete the directory and it's sub-directories.
                        Directory.Delete(appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(tre_Catagories.SelectedNode.Text)), True)

                        'list catagory and sub-catagories for removal 
                        GetNumbers()

                        CatagoryNodeNum = CataNames.IndexOf(tre_Catagories.SelectedNode.Text)

                        CataNames.RemoveAt(CatagoryNodeNum)
                        CataFolders.RemoveAt(CatagoryNodeNum)
                        CataHardcoded.RemoveAt(CatagoryNodeNum)
                        CataIsSubCata.RemoveAt(CatagoryNodeNum)
                        CataNotDelete.RemoveAt(CatagoryNodeNum)
                        CataSubDepend.RemoveAt(CatagoryNodeNum)
                        CataNames.TrimToSize()
                        CataFolders.TrimToSize()
                        CataHardcoded.TrimToSize()
                        CataNotDelete.TrimToSize()
                        CataSubDepend.TrimToSize()
                        CataIsSubCata.TrimToSize()

                        ' The moved mods now also sit at the top level, but the scan matches the
                        ' category's own text, so none of them is picked for removal.
                        SubDeletingNodeNum = 0

                        Do Until SubDeletingNodeNum = tre_Catagories.GetNodeCount(False)

                            If tre_Catagories.Nodes(SubDeletingNodeNum).Text = tre_Catagories.SelectedNode.Text Then
                                CatagoryNodeNum = SubDeletingNodeNum
                            End If

                            SubDeletingNodeNum = SubDeletingNodeNum + 1

                        Loop

                        tre_Catagories.Nodes.RemoveAt(CatagoryNodeNum)
                    End If
                Else

                    'Delete the directory and it's sub-directories.
                    Directory.Delete(appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(tre_Catagories.SelectedNode.Text)), True)

                    'list catagory and sub-catagories for removal
                    GetNumbers()

                    ' No mods: only the folder, the sub-category entries, the category entry and
                    ' the tree node are removed.
                    CatagoryNodeNum = CataNames.IndexOf(tre_Catagories.SelectedNode.Text)

                    CataNames.RemoveAt(CatagoryNodeNum)
                    CataFolders.RemoveAt(CatagoryNodeNum)
                    CataHardcoded.RemoveAt(CatagoryNodeNum)
                    CataIsSubCata.RemoveAt(CatagoryNodeNum)
                    CataNotDelete.RemoveAt(CatagoryNodeNum)
                    CataSubDepend.RemoveAt(CatagoryNodeNum)
                    CataNames.TrimToSize()
                    CataFolders.TrimToSize()
                    CataHardcoded.TrimToSize()
                    CataNotDelete.TrimToSize()
                    CataSubDepend.TrimToSize()
                    CataIsSubCata.TrimToSize()

                    SubDeletingNodeNum = 0

                    Do Until SubDeletingNodeNum = tre_Catagories.GetNodeCount(False)

                        If tre_Catagories.Nodes(SubDeletingNodeNum).Text = tre_Catagories.SelectedNode.Text Then
                            CatagoryNodeNum = SubDeletingNodeNum
                        End If

                        SubDeletingNodeNum = SubDeletingNodeNum + 1

                    Loop

                    tre_Catagories.Nodes.RemoveAt(CatagoryNodeNum)
                End If
            Else
                Exit Sub
            End If

        Else

            ' For a sub-category, IsLastCatagory is set only by mods whose ModsinSubCata names it.
            If MessageBox.Show("Are you sure you wish to delete the sub-catagory: " & tre_Catagories.SelectedNode.Text & "?", "Sub-Catagory Deletion Confirmation Dialog", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                ModSubEnum = ModsinSubCata.GetEnumerator()

                Do While ModSubEnum.MoveNext()
                    If ModSubEnum.Current = tre_Catagories.SelectedNode.Text Then
                        IsLastCatagory = True
                    End If
                Loop

                If IsLastCatagory = True Then

                    If MessageBox.Show("There are mods contained in the catagory or/and sub-catagories. Do you wish to delete these mods as well? (If no the mods will be moved to the root of the catagory list, ie will no longer have any cataogry)", "Mods Deletion Confirmation Dialog", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                        'Delete all the mods in the catagory here!
                        CataNodeSearch = 0
                        DeletingNodeNum = 0

                        ' The parent node is found through the sub-category's CataIsSubCata entry,
                        ' then the sub-category node among the parent's children. After that, the
                        ' mods under it are removed from all seven Mods lists.
                        Do Until CataNodeSearch = tre_Catagories.GetNodeCount(False)
                            If tre_Catagories.Nodes(CataNodeSearch).Text = CataIsSubCata.Item(CataNames.IndexOf(tre_Catagories.SelectedNode.Text)) Then
                                DeletingNodeNum = CataNodeSearch

                            End If

                            CataNodeSearch = CataNodeSearch + 1

                        Loop
                        CataNodeSearch = 0
                        CataNodeSearch2 = 0

                        Do Until CataNodeSearch = tre_Catagories.Nodes(DeletingNodeNum).GetNodeCount(False)

                            If tre_Catagories.Nodes(DeletingNodeNum).Nodes(CataNodeSearch).Text = tre_Catagories.SelectedNode.Text Then
                                DeletingNodeNum2 = CataNodeSearch
                            End If
                            CataNodeSearch = CataNodeSearch + 1
                        Loop
                        CataNodeSearch = 0

                        Do Until CataNodeSearch = tre_Catagories.Nodes(DeletingNodeNum).Nodes(DeletingNodeNum2).GetNodeCount(False)

                            ' Each child of the sub-category node is treated as a mod and removed
                            ' from the lists by its display name.
                            ModsontheMove = ModsName.IndexOf(tre_Catagories.Nodes(DeletingNodeNum).Nodes(DeletingNodeNum2).Nodes(CataNodeSearch).Text)

                            ModsFileName.RemoveAt(ModsontheMove)
                            ModsName.RemoveAt(ModsontheMove)
                            ModsinSubCata.RemoveAt(ModsontheMove)
                            ModsActive.RemoveAt(ModsontheMove)
                            ModsCata.RemoveAt(ModsontheMove)
                            ModsActiveOpt.RemoveAt(ModsontheMove)
                            ModsEAWVer.RemoveAt(ModsontheMove)
                            ModsActive.TrimToSize()
                            ModsCata.TrimToSize()
                            ModsFileName.TrimToSize()
                            ModsinSubCata.TrimToSize()
                            ModsName.TrimToSize()

                            CataNodeSearch = CataNodeSearch + 1

                        Loop

                        ' CataNodeSearch2 is reused for the parent's index, so the folder to
                        ' delete is the parent folder followed by the sub-category folder. It is
                        ' read before the entry is removed, because CataIsSubCata comes from that
                        ' entry.
                        CatagoryNodeNum = CataNames.IndexOf(tre_Catagories.SelectedNode.Text)
                        CataNodeSearch2 = CataNames.IndexOf(CataIsSubCata.Item(CatagoryNodeNum))

                        Directory.Delete(appDir + "\mods" + CataFolders(CataNodeSearch2) + CataFolders(CatagoryNodeNum), True)

                        'list catagory and sub-catagories for removal 

                        CataNames.RemoveAt(CatagoryNodeNum)
                        CataFolders.RemoveAt(CatagoryNodeNum)
                        CataHardcoded.RemoveAt(CatagoryNodeNum)
                        CataIsSubCata.RemoveAt(CatagoryNodeNum)
                        CataNotDelete.RemoveAt(CatagoryNodeNum)
                        CataSubDepend.RemoveAt(CatagoryNodeNum)
                        CataNames.TrimToSize()
                        CataFolders.TrimToSize()
                        CataHardcoded.TrimToSize()
                        CataNotDelete.TrimToSize()
                        CataSubDepend.TrimToSize()
                        CataIsSubCata.TrimToSize()

                        CataNodeSearch = 0

                        Do Until CataNodeSearch = tre_Catagories.GetNodeCount(False)

                            ' The parent is found through SelectedNode.Parent, since the list
                            ' entry naming it has just been removed.
                            If tre_Catagories.Nodes(CataNodeSearch).Text = tre_Catagories.SelectedNode.Parent.Text Then
                                Console.WriteLine(tre_Catagories.Nodes(CataNodeSearch).Text)
                                CatagoryNodeNum = CataNodeSearch
                            End If

                            CataNodeSearch = CataNodeSearch + 1

                        Loop

                        CataNodeSearch = 0

                        Do Until CataNodeSearch = tre_Catagories.Nodes(CatagoryNodeNum).GetNodeCount(False)
                            If tre_Catagories.Nodes(CatagoryNodeNum).Nodes(CataNodeSearch).Text = tre_Catagories.SelectedNode.Text Then
                                Console.WriteLine(tre_Catagories.Nodes(CatagoryNodeNum).Nodes(CataNodeSearch).Text)
                                CataNodeSearch2 = CataNodeSearch
                            End If
                            CataNodeSearch = CataNodeSearch + 1
                        Loop

                        ' RemoveAt on the parent's child collection deletes the sub-category node
                        ' together with the mod nodes beneath it.
                        tre_Catagories.Nodes(CatagoryNodeNum).Nodes.RemoveAt(CataNodeSearch2)
                    Else

                        'Move mods to root of catagories here!
                        CataNodeSearch = 0
                        ' Mods in a deleted sub-category fall back to its parent category, not to
                        ' the tree root. Their folder becomes the category folder, only
                        ' ModsinSubCata is cleared, and ModsCata keeps the parent's name.
                        DeletingNodeNum = 0

                        Do Until CataNodeSearch = tre_Catagories.GetNodeCount(False)
                            If tre_Catagories.Nodes(CataNodeSearch).Text = CataIsSubCata.Item(CataNames.IndexOf(tre_Catagories.SelectedNode.Text)) Then
                                DeletingNodeNum = CataNodeSearch

                            End If

                            CataNodeSearch = CataNodeSearch + 1

                        Loop
                        CataNodeSearch = 0
                        CataNodeSearch2 = 0

                        Do Until CataNodeSearch = tre_Catagories.Nodes(DeletingNodeNum).GetNodeCount(False)

                            If tre_Catagories.Nodes(DeletingNodeNum).Nodes(CataNodeSearch).Text = tre_Catagories.SelectedNode.Text Then
                                DeletingNodeNum2 = CataNodeSearch
                            End If
                            CataNodeSearch = CataNodeSearch + 1
                        Loop

                        CataNodeSearch = 0

                        Do Until CataNodeSearch = tre_Catagories.Nodes(DeletingNodeNum).Nodes(DeletingNodeNum2).GetNodeCount(False)

                            ModsontheMove = ModsName.IndexOf(tre_Catagories.Nodes(DeletingNodeNum).Nodes(DeletingNodeNum2).Nodes(CataNodeSearch).Text)

                            ' The current folder is category plus sub-category, and the
                            ' destination passed fourth is the category folder alone.
                            CCore.ModInfo(ModsFileName.Item(ModsontheMove), CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove))) + CataFolders.Item(CataNames.IndexOf(ModsinSubCata.Item(ModsontheMove))))
                            Dim moveto As String = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove))) + CataFolders.Item(CataNames.IndexOf(ModsinSubCata.Item(ModsontheMove)))
                            Dim movefrom As String = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove)))
                            Console.WriteLine(moveto)
                            Console.WriteLine(movefrom)
                            CCore.MoveMod(ModsFileName.Item(ModsontheMove), CurrModPath, moveto, movefrom)

                            ModsinSubCata(ModsontheMove) = "N/A"
                            ' New mod nodes are appended to the parent category after the
                            ' sub-category node being walked, so DeletingNodeNum2 and the walk are
                            ' not disturbed.
                            NewModNodeNum = tre_Catagories.Nodes(DeletingNodeNum).Nodes.Add(New TreeNode(ModsName.Item(ModsontheMove))).ToString

                            tre_Catagories.Nodes(DeletingNodeNum).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 1
                            tre_Catagories.Nodes(DeletingNodeNum).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 1

                            CataNodeSearch = CataNodeSearch + 1

                        Loop

                        CatagoryNodeNum = CataNames.IndexOf(tre_Catagories.SelectedNode.Text)
                        CataNodeSearch2 = CataNames.IndexOf(CataIsSubCata.Item(CatagoryNodeNum))

                        ' By this point the mods have left this folder, so the recursive delete
                        ' only removes what remains in it.
                        Directory.Delete(appDir + "\mods" + CataFolders(CataNodeSearch2) + CataFolders(CatagoryNodeNum), True)

                        'list catagory and sub-catagories for removal 

                        CataNames.RemoveAt(CatagoryNodeNum)
                        CataFolders.RemoveAt(CatagoryNodeNum)
                        CataHardcoded.RemoveAt(CatagoryNodeNum)
                        CataIsSubCata.RemoveAt(CatagoryNodeNum)
                        CataNotDelete.RemoveAt(CatagoryNodeNum)
                        CataSubDepend.RemoveAt(CatagoryNodeNum)
                        CataNames.TrimToSize()
                        CataFolders.TrimToSize()
                        CataHardcoded.TrimToSize()
                        CataNotDelete.TrimToSize()
                        CataSubDepend.TrimToSize()
                        CataIsSubCata.TrimToSize()

                        CataNodeSearch = 0

                        Do Until CataNodeSearch = tre_Catagories.GetNodeCount(False)

                            If tre_Catagories.Nodes(CataNodeSearch).Text = tre_Catagories.SelectedNode.Parent.Text Then
                                Console.WriteLine(tre_Catagories.Nodes(CataNodeSearch).Text)
                                CatagoryNodeNum = CataNodeSearch
                            End If

                            CataNodeSearch = CataNodeSearch + 1

                        Loop

                        CataNodeSearch = 0

                        Do Until CataNodeSearch = tre_Catagories.Nodes(CatagoryNodeNum).GetNodeCount(False)
                            If tre_Catagories.Nodes(CatagoryNodeNum).Nodes(CataNodeSearch).Text = tre_Catagories.SelectedNode.Text Then
                                Console.WriteLine(tre_Catagories.Nodes(CatagoryNodeNum).Nodes(CataNodeSearch).Text)
                                CataNodeSearch2 = CataNodeSearch
                            End If
                            CataNodeSearch = CataNodeSearch + 1
                        Loop

                        tre_Catagories.Nodes(CatagoryNodeNum).Nodes.RemoveAt(CataNodeSearch2)

                    End If

                Else

                    'Delete the directory and it's sub-directories.
                    CatagoryNodeNum = CataNames.IndexOf(tre_Catagories.SelectedNode.Text)
                    ' No mods: only the folder, the entry and the node go. GetNumbers is not
                    ' called for a sub-category.
                    CataNodeSearch2 = CataNames.IndexOf(CataIsSubCata.Item(CatagoryNodeNum))

                    Directory.Delete(appDir + "\mods" + CataFolders(CataNodeSearch2) + CataFolders(CatagoryNodeNum), True)

                    'list catagory and sub-catagories for removal 

                    CataNames.RemoveAt(CatagoryNodeNum)
                    CataFolders.RemoveAt(CatagoryNodeNum)
                    CataHardcoded.RemoveAt(CatagoryNodeNum)
                    CataIsSubCata.RemoveAt(CatagoryNodeNum)
                    CataNotDelete.RemoveAt(CatagoryNodeNum)
                    CataSubDepend.RemoveAt(CatagoryNodeNum)
                    CataNames.TrimToSize()
                    CataFolders.TrimToSize()
                    CataHardcoded.TrimToSize()
                    CataNotDelete.TrimToSize()
                    CataSubDepend.TrimToSize()
                    CataIsSubCata.TrimToSize()

                    CataNodeSearch = 0

                    Do Until CataNodeSearch = tre_Catagories.GetNodeCount(False)

                        If tre_Catagories.Nodes(CataNodeSearch).Text = tre_Catagories.SelectedNode.Parent.Text Then
                            Console.WriteLine(tre_Catagories.Nodes(CataNodeSearch).Text)
                            CatagoryNodeNum = CataNodeSearch
                        End If

                        CataNodeSearch = CataNodeSearch + 1

                    Loop

                    CataNodeSearch = 0

                    Do Until CataNodeSearch = tre_Catagories.Nodes(CatagoryNodeNum).GetNodeCount(False)
                        If tre_Catagories.Nodes(CatagoryNodeNum).Nodes(CataNodeSearch).Text = tre_Catagories.SelectedNode.Text Then
                            Console.WriteLine(tre_Catagories.Nodes(CatagoryNodeNum).Nodes(CataNodeSearch).Text)
                            CataNodeSearch2 = CataNodeSearch
                        End If
                        CataNodeSearch = CataNodeSearch + 1
                    Loop

                    tre_Catagories.Nodes(CatagoryNodeNum).Nodes.RemoveAt(CataNodeSearch2)
                End If
            Else
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Collects into tmparray the index of every Cata entry whose parent is the selected node's
    ''' text, then passes control to Removesubcatas. The two methods call each other until a scan
    ''' finds no sub-category left.
    ''' </summary>
    Public Sub GetNumbers()
        tmparray.Clear()
        tmparray.TrimToSize()

        Dim IsSubCatEnum As IEnumerator = CataIsSubCata.GetEnumerator()
        Dim CataSearch As Double
        CataSearch = 0

        ' CataSearch counts in step with the enumerator, so each stored value is the entry's index
        ' at the time of this scan.
        Do While IsSubCatEnum.MoveNext()
            If IsSubCatEnum.Current = tre_Catagories.SelectedNode.Text Then
                tmparray.Add(CataSearch)
                Console.WriteLine(CataSearch.ToString)
            End If
            CataSearch = CataSearch + 1
        Loop

        Removesubcatas()

    End Sub

    ''' <summary>
    ''' Removes only the first collected index from all six Cata lists, then rescans through
    ''' GetNumbers, because each removal shifts later indexes down. Example: with sub-categories at
    ''' 3 and 5, removing 3 moves the other to 4, and the rescan finds 4 instead of the stale 5.
    ''' Each removed sub-category adds one level of recursion.
    ''' </summary>
    Public Sub Removesubcatas()
        If tmparray.Count > 0 Then
            Console.WriteLine(CataNames.Count.ToString)
            Console.WriteLine(tmparray.Item(0))
            CataNames.RemoveAt(tmparray.Item(0))
            CataFolders.RemoveAt(tmparray.Item(0))
            CataHardcoded.RemoveAt(tmparray.Item(0))
            CataNotDelete.RemoveAt(tmparray.Item(0))
            CataSubDepend.RemoveAt(tmparray.Item(0))
            CataIsSubCata.RemoveAt(tmparray.Item(0))
            CataNames.TrimToSize()
            CataFolders.TrimToSize()
            CataHardcoded.TrimToSize()
            CataNotDelete.TrimToSize()
            CataSubDepend.TrimToSize()
            CataIsSubCata.TrimToSize()
            GetNumbers()
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The edit dialog is prepared through its LoadAdd method with the selected node's text before
    ''' it is shown modally.
    ''' </summary>
    Private Sub CMI_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMI_Edit.Click
        Console.WriteLine(tre_Catagories.SelectedNode.Text)
        Edit.LoadAdd(tre_Catagories.SelectedNode.Text)
        UpdateLog("Attempting to Edit Catagory/Sub-Catagory: " & tre_Catagories.SelectedNode.Text)
        Edit.ShowDialog()
    End Sub

    ''' <summary>
    ''' Applies name, folder and deletable changes to the selected category or sub-category. The
    ''' selected node's text is still the old name when the list index and the node are looked up,
    ''' so both lookups run before the node is renamed. The folder is renamed on disk only when
    ''' DirName differs.
    ''' </summary>
    Public Sub EditCatagory(ByVal IsSubCat, ByVal CatName, ByVal DirName, ByVal SelectedCat, ByVal HasDependt, ByVal isdeletable)

        Dim CatagoryNodeNum As Double
        Dim NewCatNum As Integer
        Dim CataNodeParrentNum As Integer
        Dim CataNodeNum As Integer

        Console.WriteLine(IsSubCat)
        Console.WriteLine(CatName)
        Console.WriteLine(DirName)
        Console.WriteLine(SelectedCat)
        Console.WriteLine(HasDependt)
        Console.WriteLine(isdeletable)

        StatusBool = True
        tmrStatus.Enabled = True

        If IsSubCat = False Then
            StatusText = "Applying Changes To Catagory..."
            stsBarInfoText.Text = StatusText

            CatagoryNodeNum = CataNames.IndexOf(tre_Catagories.SelectedNode.Text)
            ' For a top-level category, only the name, CataNotDelete and possibly the folder
            ' change. CataHardcoded, CataIsSubCata and CataSubDepend keep their values.
            CataNames.Item(CatagoryNodeNum) = CatName

            ' Inverted for the same reason as in CreateNewCatagory: the list records
            ' not-deletable.
            If isdeletable = True Then
                isdeletable = False
            Else
                isdeletable = True
            End If

            CataNotDelete.Item(CatagoryNodeNum) = isdeletable

            NewCatNum = 0

            ' The node is found by the selected node's text, which still holds the old name until
            ' the assignment that follows the loop.
            Do Until NewCatNum = tre_Catagories.GetNodeCount(False)

                If tre_Catagories.Nodes(NewCatNum).Text = tre_Catagories.SelectedNode.Text Then
                    CataNodeParrentNum = NewCatNum
                End If

                NewCatNum = NewCatNum + 1

            Loop

            tre_Catagories.Nodes(CataNodeParrentNum).Text = CatName
            ' Mods and sub-categories name their category, so they follow the new name.
            For Each NameList As ArrayList In New ArrayList() {ModsCata, CataIsSubCata}
                For NameNum As Integer = 0 To NameList.Count - 1
                    If NameList(NameNum) = SelectedCat Then NameList(NameNum) = CatName
                Next
            Next
            ' Rename is the Visual Basic runtime call that renames a file or folder. The stored
            ' folder is updated only after it, so the old path can still be built from
            ' CataFolders, and a Rename that throws leaves the old value in place.
            If CataFolders.Item(CatagoryNodeNum) <> DirName Then
                Rename(appDir + "\mods" + CataFolders.Item(CatagoryNodeNum), appDir + "\mods" + DirName)
                CataFolders.Item(CatagoryNodeNum) = DirName
            End If
            UpdateLog("Changes to Catagory: " + CatName + " Successful!")
        Else
            StatusText = "Applying Changes To Sub-Catagory..."
            stsBarInfoText.Text = StatusText
            CatagoryNodeNum = CataNames.IndexOf(tre_Catagories.SelectedNode.Text)
            CataNames.Item(CatagoryNodeNum) = CatName
            ' Only a sub-category carries a dependent mod; None from the caller is stored as N/A.
            If HasDependt = "None" Then
                HasDependt = "N/A"
            End If
            CataSubDepend.Item(CatagoryNodeNum) = HasDependt
            If isdeletable = True Then
                isdeletable = False
            Else
                isdeletable = True
            End If

            CataNotDelete.Item(CatagoryNodeNum) = isdeletable

            NewCatNum = 0
            Do Until NewCatNum = tre_Catagories.GetNodeCount(False)
                ' The parent is found through the edited entry's CataIsSubCata, which the edit
                ' does not change. The sub-category node is then found among its children by the
                ' selected node's text.
                If tre_Catagories.Nodes(NewCatNum).Text = CataIsSubCata.Item(CatagoryNodeNum) Then
                    CataNodeNum = NewCatNum
                End If
                NewCatNum = NewCatNum + 1
            Loop
            NewCatNum = 0
            Do Until NewCatNum = tre_Catagories.Nodes(CataNodeNum).GetNodeCount(False)
                If tre_Catagories.Nodes(CataNodeNum).Nodes(NewCatNum).Text = tre_Catagories.SelectedNode.Text Then
                    CataNodeParrentNum = NewCatNum
                End If
                NewCatNum = NewCatNum + 1
            Loop

            tre_Catagories.Nodes(CataNodeNum).Nodes(CataNodeParrentNum).Text = CatName
            ' Mods in this sub-category follow the new name. Their ModsCata needs no change
            ' because the parent stays the same.
            For NameNum As Integer = 0 To ModsinSubCata.Count - 1
                If ModsinSubCata(NameNum) = SelectedCat Then ModsinSubCata(NameNum) = CatName
            Next

            ' NewCatNum is reused here as the parent's index, so the folder rename stays inside
            ' the parent's folder.
            NewCatNum = CataNames.IndexOf(CataIsSubCata.Item(CatagoryNodeNum))

            If CataFolders.Item(CatagoryNodeNum) <> DirName Then
                Rename(appDir + "\mods" + CataFolders.Item(NewCatNum) + CataFolders.Item(CatagoryNodeNum), appDir + "\mods" + CataFolders.Item(NewCatNum) + DirName)
                CataFolders.Item(CatagoryNodeNum) = DirName
            End If

            UpdateLog("Changes to Sub-Catagory: " + CatName + " Sucessful!")

        End If

        StatusBool = False
    End Sub

    ''' <summary>
    ''' LoadMove receives the selected node's text before the modal move dialog opens, so the dialog
    ''' works on that node.
    ''' </summary>
    Private Sub CMI_Move_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMI_Move.Click
        Console.WriteLine(tre_Catagories.SelectedNode.Text)
        FMove.LoadMove(tre_Catagories.SelectedNode.Text)
        UpdateLog("Attempting to move Sub-Catagory/Mod: " & tre_Catagories.SelectedNode.Text)
        FMove.ShowDialog()
    End Sub

    ''' <summary>
    ''' Moves a sub-category to another category (issubcat) or a mod to the root, a category or a
    ''' sub-category (isamod). The two cases are separate If blocks, not an If/Else. Each move goes
    ''' to disk through CCore first, then updates the lists, then rebuilds the affected tree nodes.
    ''' destcata and destsubcata use Root as the marker for no category.
    ''' </summary>
    Public Sub MoveNode(ByVal issubcat, ByVal isamod, ByVal nodename, ByVal destcata, ByVal destsubcata)
        Console.WriteLine(issubcat)
        Console.WriteLine(isamod)
        Console.WriteLine(nodename)
        Console.WriteLine(destcata)
        Console.WriteLine(destsubcata)
        Dim CatagoryNodeNum As Double
        Dim CataNodeParrentNum As Integer
        Dim NewCatNum As Integer
        Dim CataNodeNum As Integer
        Dim NewModNodeNum As String
        Dim ModsontheMove As Double
        Dim moveto As String
        Dim movefrom As String
        Dim DestCatnum As Integer
        Dim SubDestCatnum As Integer
        Dim TotalMods As Double
        Dim ModsMoving As ArrayList
        Dim CurrMod As Integer
        Dim ModMoveEnum As IEnumerator
        Dim AfterMoveModNum As Double
        Dim NewSubCatNodeNum As String

        StatusBool = True
        tmrStatus.Enabled = True

        If issubcat = True Then
            StatusText = "Moving Sub-Catagory..."
            stsBarInfoText.Text = StatusText
            CatagoryNodeNum = CataNames.IndexOf(nodename)
            ' Source and target are the two parent category folders. The sub-category's own folder
            ' name is passed separately and is the same before and after the move.
            movefrom = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(CataIsSubCata.Item(CatagoryNodeNum)))
            moveto = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(destcata))

            Console.WriteLine(movefrom)
            Console.WriteLine(moveto)

            CCore.movesubcata(CataFolders.Item(CatagoryNodeNum), movefrom, moveto)

            ModsMoving = New ArrayList

            NewCatNum = 0

            ' The old parent node is found through the sub-category's CataIsSubCata before that
            ' entry is changed below.
            Do Until NewCatNum = tre_Catagories.GetNodeCount(False)

                If tre_Catagories.Nodes(NewCatNum).Text = CataNames.Item(CataNames.IndexOf(CataIsSubCata.Item(CatagoryNodeNum))) Then
                    CataNodeParrentNum = NewCatNum
                End If

                NewCatNum = NewCatNum + 1

            Loop

            NewCatNum = 0

            Do Until NewCatNum = tre_Catagories.Nodes(CataNodeParrentNum).GetNodeCount(False)

                If tre_Catagories.Nodes(CataNodeParrentNum).Nodes(NewCatNum).Text = CataNames.Item(CatagoryNodeNum) Then
                    CataNodeNum = NewCatNum
                End If

                NewCatNum = NewCatNum + 1

            Loop

            ' The names of the mods under the sub-category node are saved before the node is
            ' removed. They are used both to fix ModsCata and to rebuild the mod nodes under the
            ' new parent.
            TotalMods = tre_Catagories.Nodes(CataNodeParrentNum).Nodes(CataNodeNum).GetNodeCount(False)
            If TotalMods > 0 Then
                CurrMod = 0
                Do Until CurrMod = TotalMods
                    ModsMoving.Add(tre_Catagories.Nodes(CataNodeParrentNum).Nodes(CataNodeNum).Nodes(CurrMod).Text)
                    CurrMod = CurrMod + 1
                Loop
            End If

            tre_Catagories.Nodes(CataNodeParrentNum).Nodes.Remove(tre_Catagories.Nodes(CataNodeParrentNum).Nodes(CataNodeNum))
            ' Selecting node 0 replaces a selection that pointed at the removed node. Setting
            ' SelectedNode also raises AfterSelect for node 0.
            tre_Catagories.SelectedNode = tre_Catagories.Nodes(0)

            ' Only the parent changes; the sub-category keeps its name and folder. After the loop
            ' below, CatagoryNodeNum no longer points at this entry.
            CataIsSubCata.Item(CatagoryNodeNum) = destcata
            ' Load places a sub-category under a parent listed before it, so it moves to the end.
            For Each CataList As ArrayList In New ArrayList() {CataNames, CataFolders, CataHardcoded, CataNotDelete, CataIsSubCata, CataSubDepend}
                CataList.Add(CataList(CatagoryNodeNum))
                CataList.RemoveAt(CatagoryNodeNum)
            Next

            CurrMod = 0

            If TotalMods > 0 Then
                ' One pass over ModsName that advances through ModsMoving only on a match. It
                ' requires the names to appear in ModsName in the same order they had under the
                ' node. ModsinSubCata is left alone because it still names this sub-category.
                ModMoveEnum = ModsName.GetEnumerator()

                Do While CurrMod < TotalMods AndAlso ModMoveEnum.MoveNext()
                    If ModMoveEnum.Current = ModsMoving(CurrMod) Then
                        Console.WriteLine(ModMoveEnum.Current)
                        AfterMoveModNum = ModsName.IndexOf(ModMoveEnum.Current)
                        ModsCata.Item(AfterMoveModNum) = destcata
                        CurrMod = CurrMod + 1
                    End If
                Loop
            End If

            NewCatNum = 0

            ' The moved sub-category's node is added as the last child of the destination
            ' category. It is then found again by text so the saved mod nodes can be rebuilt
            ' beneath it with image 1.
            Do Until NewCatNum = tre_Catagories.GetNodeCount(False)

                If tre_Catagories.Nodes(NewCatNum).Text = CataNames.Item(CataNames.IndexOf(destcata)) Then
                    CataNodeParrentNum = NewCatNum
                End If

                NewCatNum = NewCatNum + 1

            Loop

            NewSubCatNodeNum = tre_Catagories.Nodes(CataNodeParrentNum).Nodes.Add(New TreeNode(nodename)).ToString

            tre_Catagories.Nodes(CataNodeParrentNum).Nodes(Convert.ToInt32(NewSubCatNodeNum)).ImageIndex = 0
            tre_Catagories.Nodes(CataNodeParrentNum).Nodes(Convert.ToInt32(NewSubCatNodeNum)).SelectedImageIndex = 0

            CurrMod = 0

            If TotalMods > 0 Then
                ' This scan finds the node just added, so the mod nodes are attached to the
                ' sub-category in its new place.
                Do Until CurrMod = tre_Catagories.Nodes(CataNodeParrentNum).GetNodeCount(False)
                    If tre_Catagories.Nodes(CataNodeParrentNum).Nodes(CurrMod).Text = nodename Then
                        CataNodeNum = CurrMod
                    End If
                    CurrMod = CurrMod + 1
                Loop

                CurrMod = 0

                Do Until CurrMod = TotalMods

                    NewModNodeNum = tre_Catagories.Nodes(CataNodeParrentNum).Nodes(CataNodeNum).Nodes.Add(New TreeNode(ModsMoving.Item(CurrMod)))

                    tre_Catagories.Nodes(CataNodeParrentNum).Nodes(CataNodeNum).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 1
                    tre_Catagories.Nodes(CataNodeParrentNum).Nodes(CataNodeNum).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 1

                    CurrMod = CurrMod + 1

                Loop
                ModsMoving.Clear()
                ModsMoving.TrimToSize()
            End If

            UpdateLog("Sub-Catagory: " + nodename + " Moved Sucessfully!")
        End If

        If isamod = True Then
            StatusText = "Moving Mod..."
            stsBarInfoText.Text = StatusText

            ' movefrom is built from the mod's current ModsCata and ModsinSubCata, which are read
            ' before they are overwritten below.
            ModsontheMove = ModsName.IndexOf(nodename)

            If ModsCata.Item(ModsontheMove) = "N/A" Then
                movefrom = appDir & "\mods\"
            Else
                If ModsinSubCata.Item(ModsontheMove) = "N/A" Then
                    movefrom = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove)))
                Else
                    movefrom = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModsontheMove))) + CataFolders.Item(CataNames.IndexOf(ModsinSubCata.Item(ModsontheMove)))
                    ' If the mod was recorded as the dependent mod of the sub-category it is
                    ' leaving, that link is cleared to N/A.
                    If CataSubDepend.Item(CataNames.IndexOf(ModsinSubCata.Item(ModsontheMove))) = ModsName.Item(ModsontheMove) Then
                        CataSubDepend.Item(CataNames.IndexOf(ModsinSubCata.Item(ModsontheMove))) = "N/A"
                    End If
                End If
            End If

            ' Root in destcata sends the mod to the mods folder itself, and Root in destsubcata
            ' keeps it at category level. Example: destcata Maps with destsubcata Space gives
            ' appDir\mods plus the Maps folder plus the Space folder.
            If destcata = "Root" Then
                moveto = appDir & "\mods\"
            Else
                If destsubcata = "Root" Then
                    moveto = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(destcata))
                Else
                    moveto = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(destcata)) + CataFolders.Item(CataNames.IndexOf(destsubcata))
                End If
            End If

            Console.WriteLine(movefrom)
            Console.WriteLine(moveto)

            ' Here MoveMod gets movefrom as its third argument and moveto as its fourth. No
            ' ModInfo call for this mod comes before it, so CurrModPath is passed as it stands.
            CCore.MoveMod(ModsFileName.Item(ModsontheMove), CurrModPath, movefrom, moveto)

            ' Root maps back to N/A in both lists. A mod placed at category level stores N/A in
            ' ModsinSubCata.
            If destcata = "Root" Then
                ModsCata(ModsontheMove) = "N/A"
                ModsinSubCata(ModsontheMove) = "N/A"
            Else
                ModsCata(ModsontheMove) = destcata
                If destsubcata = "Root" Then
                    ModsinSubCata(ModsontheMove) = "N/A"
                Else
                    ModsinSubCata(ModsontheMove) = destsubcata
                End If
            End If

            Console.WriteLine("This Point 1")

            ' The selected node is removed as the mod being moved. This holds when the move dialog
            ' was opened from that node. Node 0 is then selected before the new node is added.
            tre_Catagories.Nodes.Remove(tre_Catagories.SelectedNode)
            tre_Catagories.SelectedNode = tre_Catagories.Nodes(0)

            If destcata = "Root" Then
                NewModNodeNum = tre_Catagories.Nodes.Add(New TreeNode(ModsName.Item(ModsontheMove))).ToString
                tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 1
                tre_Catagories.Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 1
            Else
                If destsubcata = "Root" Then
                    NewCatNum = 0
                    ' The destination category node is found among the top-level nodes by name.
                    ' The mod node is appended to it with image 1.
                    Do Until NewCatNum = tre_Catagories.GetNodeCount(False)
                        If tre_Catagories.Nodes(NewCatNum).Text = CataNames.Item(CataNames.IndexOf(destcata)) Then
                            DestCatnum = NewCatNum
                        End If
                        NewCatNum = NewCatNum + 1
                    Loop
                    NewModNodeNum = tre_Catagories.Nodes(DestCatnum).Nodes.Add(New TreeNode(ModsName.Item(ModsontheMove))).ToString

                    tre_Catagories.Nodes(DestCatnum).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 1
                    tre_Catagories.Nodes(DestCatnum).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 1
                Else
                    Console.WriteLine("This Point 2")
                    NewCatNum = 0
                    Do Until NewCatNum = tre_Catagories.GetNodeCount(False)
                        If tre_Catagories.Nodes(NewCatNum).Text = CataNames.Item(CataNames.IndexOf(destcata)) Then
                            DestCatnum = NewCatNum
                        End If
                        NewCatNum = NewCatNum + 1
                    Loop
                    Console.WriteLine("This Point 3")
                    NewCatNum = 0
                    ' For a sub-category destination, a second scan finds the sub-category under
                    ' the destination category, and the mod becomes its last child.
                    Do Until NewCatNum = tre_Catagories.Nodes(DestCatnum).GetNodeCount(False)
                        If tre_Catagories.Nodes(DestCatnum).Nodes(NewCatNum).Text = CataNames.Item(CataNames.IndexOf(destsubcata)) Then
                            SubDestCatnum = NewCatNum
                        End If
                        NewCatNum = NewCatNum + 1
                    Loop

                    NewModNodeNum = tre_Catagories.Nodes(DestCatnum).Nodes(SubDestCatnum).Nodes.Add(New TreeNode(ModsName.Item(ModsontheMove))).ToString

                    tre_Catagories.Nodes(DestCatnum).Nodes(SubDestCatnum).Nodes(Convert.ToInt32(NewModNodeNum)).ImageIndex = 1
                    tre_Catagories.Nodes(DestCatnum).Nodes(SubDestCatnum).Nodes(Convert.ToInt32(NewModNodeNum)).SelectedImageIndex = 1
                    Console.WriteLine("This Point 4")
                End If
            End If

            UpdateLog("Mod: " + nodename + " Sucessfully Moved!!")
        End If

        StatusBool = False
    End Sub

    ''' <summary>
    ''' The dialog's fields are filled from the current settings before cfgfload runs and before the
    ''' dialog opens, so whatever cfgfload does starts from them.
    ''' </summary>
    Private Sub MI_CFG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_CFG.Click
        FCFG.txtDemoPath.Text = EAWDPath
        FCFG.txtFullPath.Text = EAWPath
        If SaveLog = True Then
            FCFG.CheckBox1.Checked = True
        Else
            FCFG.CheckBox1.Checked = False
        End If
        FCFG.cfgfload()
        FCFG.ShowDialog()
    End Sub

    ''' <summary>
    ''' Starts the demo if DemoUseable is set, then the retail game if RetailUseable is set. Load
    ''' hides this item when both are usable, so as long as the flags are unchanged only one branch
    ''' runs. Shell returns the new process id, and a Process for TmrPrgs to poll is obtained from
    ''' it.
    ''' </summary>
    Private Sub MI_Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_Run.Click
        ' Empty branch: a click while a tracked game is running does nothing.
        If EAWrunning = True Then

        Else
            ' A Shell failure is logged and reported, and Exit Sub leaves EAWrunning False and
            ' TmrPrgs off.
            If DemoUseable = True Then
                Try
                    EAWid = Shell(EAWDPath, AppWinStyle.MaximizedFocus, False)
                Catch ERRORcheck As Exception
                    UpdateLog("!!!ERROR!!! - Running Empire At War Failed! - See Error Window!")
                    ErrHandler.Errorhandle(ERRORcheck.Message, 65, 12, False)
                    Exit Sub
                End Try
                Console.WriteLine(EAWid)

                EAW = Process.GetProcessById(EAWid)
                EAWrunning = True
                TmrPrgs.Enabled = True
                StatusText = "Empire At War Running...."
                stsBarInfoText.Text = StatusText
                UpdateLog("Empire At War Is Running....")

            End If
            If RetailUseable = True Then
                Try
                    EAWid = Shell(EAWPath, AppWinStyle.MaximizedFocus, False)
                Catch ERRORcheck As Exception
                    UpdateLog("!!!ERROR!!! - Running Empire At War Failed! - See Error Window!")
                    ErrHandler.Errorhandle(ERRORcheck.Message, 65, 12, False)
                    Exit Sub
                End Try
                Console.WriteLine(EAWid)

                EAW = Process.GetProcessById(EAWid)
                EAWrunning = True
                TmrPrgs.Enabled = True
                StatusText = "Empire At War Running...."
                stsBarInfoText.Text = StatusText
                UpdateLog("Empire At War Is Running....")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Polls the launched process. Once it has exited, tracking stops, the status returns to Ready
    ''' and the run items work again.
    ''' </summary>
    Private Sub TmrPrgs_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrPrgs.Tick
        If EAW.HasExited = True Then
            TmrPrgs.Enabled = False
            EAWrunning = False
            StatusText = "Ready"
            stsBarInfoText.Text = StatusText
            Console.WriteLine("Exited Program")
            UpdateLog("Empire At War Closed!")
        End If
    End Sub

    ''' <summary>
    ''' Activation: lock the tree and the activate controls, call ActivateMod with the mod's index,
    ''' then unlock and switch the icon to the active image for the mod's version. Finally select
    ''' node 0, which raises AfterSelect for that node and refreshes the panel.
    ''' </summary>
    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        StatusText = "Activating Mod: " & tre_Catagories.SelectedNode.Text & "...."
        stsBarInfoText.Text = StatusText
        prgsBar.Visible = True
        prgsBar.Value = 0
        StatusBool = True
        tmrStatus.Enabled = True
        btnActivate.Enabled = False
        CMI_Active.Enabled = False
        ' Disabling the tree keeps the selection, and so the index used below, fixed while the
        ' core call runs.
        tre_Catagories.Enabled = False
        prgsBar.Step = 1
        Console.WriteLine(ModsName.IndexOf(tre_Catagories.SelectedNode.Text).ToString)
        UpdateLog("Attempting to Activate Mod File: " + ModsFileName.Item(ModsName.IndexOf(tre_Catagories.SelectedNode.Text)))
        ' The index is ModsName.IndexOf of the node text, so it refers to the first mod with that
        ' display name.
        CCore.ActivateMod(ModsName.IndexOf(tre_Catagories.SelectedNode.Text))

        StatusBool = False
        tre_Catagories.Enabled = True
        prgsBar.Visible = False
        btnDeActivate.Enabled = True
        CMI_Deactive.Enabled = True
        ' The selection is still the mod here. The active image is 2 for DEMO and 4 for any other
        ' version.
        If ModsEAWVer.Item(ModsName.IndexOf(tre_Catagories.SelectedNode.Text)) = "DEMO" Then
            tre_Catagories.SelectedNode.ImageIndex = 2
            tre_Catagories.SelectedNode.SelectedImageIndex = 2
        Else
            tre_Catagories.SelectedNode.ImageIndex = 4
            tre_Catagories.SelectedNode.SelectedImageIndex = 4
        End If
        tre_Catagories.SelectedNode = tre_Catagories.Nodes(0)
    End Sub

    ''' <summary>
    ''' Same steps as btnActivate_Click, reached from the context menu; the two bodies are
    ''' identical.
    ''' </summary>
    Private Sub CMI_Active_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMI_Active.Click
        StatusText = "Activating Mod: " & tre_Catagories.SelectedNode.Text & "...."
        stsBarInfoText.Text = StatusText
        prgsBar.Visible = True
        prgsBar.Value = 0
        StatusBool = True
        tmrStatus.Enabled = True
        btnActivate.Enabled = False
        CMI_Active.Enabled = False
        tre_Catagories.Enabled = False
        prgsBar.Step = 1
        Console.WriteLine(ModsName.IndexOf(tre_Catagories.SelectedNode.Text).ToString)
        UpdateLog("Attempting to Activate Mod File: " + ModsFileName.Item(ModsName.IndexOf(tre_Catagories.SelectedNode.Text)))
        CCore.ActivateMod(ModsName.IndexOf(tre_Catagories.SelectedNode.Text))

        StatusBool = False
        tre_Catagories.Enabled = True
        prgsBar.Visible = False
        btnDeActivate.Enabled = True
        CMI_Deactive.Enabled = True
        If ModsEAWVer.Item(ModsName.IndexOf(tre_Catagories.SelectedNode.Text)) = "DEMO" Then
            tre_Catagories.SelectedNode.ImageIndex = 2
            tre_Catagories.SelectedNode.SelectedImageIndex = 2
        Else
            tre_Catagories.SelectedNode.ImageIndex = 4
            tre_Catagories.SelectedNode.SelectedImageIndex = 4
        End If
        tre_Catagories.SelectedNode = tre_Catagories.Nodes(0)
    End Sub

    ''' <summary>
    ''' Mirror of activation through CCore.DeactiveMod. It ends with the inactive image, 1 for DEMO
    ''' and 3 for other versions, and selects node 0.
    ''' </summary>
    Private Sub btnDeActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeActivate.Click
        StatusText = "Deactiving Mod: " & tre_Catagories.SelectedNode.Text & "...."
        stsBarInfoText.Text = StatusText
        prgsBar.Visible = True
        prgsBar.Value = 0
        StatusBool = True
        tmrStatus.Enabled = True
        btnDeActivate.Enabled = False
        CMI_Deactive.Enabled = False
        tre_Catagories.Enabled = False
        prgsBar.Step = 1
        Console.WriteLine(ModsName.IndexOf(tre_Catagories.SelectedNode.Text).ToString)
        UpdateLog("Attempting to Deactivate Mod File: " + ModsFileName.Item(ModsName.IndexOf(tre_Catagories.SelectedNode.Text)))
        CCore.DeactiveMod(ModsName.IndexOf(tre_Catagories.SelectedNode.Text))

        StatusBool = False
        tre_Catagories.Enabled = True
        prgsBar.Visible = False
        btnActivate.Enabled = True

        CMI_Active.Enabled = True
        If ModsEAWVer.Item(ModsName.IndexOf(tre_Catagories.SelectedNode.Text)) = "DEMO" Then
            tre_Catagories.SelectedNode.ImageIndex = 1
            tre_Catagories.SelectedNode.SelectedImageIndex = 1
        Else
            tre_Catagories.SelectedNode.ImageIndex = 3
            tre_Catagories.SelectedNode.SelectedImageIndex = 3
        End If
        tre_Catagories.SelectedNode = tre_Catagories.Nodes(0)
    End Sub

    ''' <summary>
    ''' Same steps as btnDeActivate_Click, reached from the context menu.
    ''' </summary>
    Private Sub CMI_Deactive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMI_Deactive.Click
        StatusText = "Deactiving Mod: " & tre_Catagories.SelectedNode.Text & "...."
        stsBarInfoText.Text = StatusText
        prgsBar.Visible = True
        prgsBar.Value = 0
        StatusBool = True
        tmrStatus.Enabled = True
        btnDeActivate.Enabled = False
        CMI_Deactive.Enabled = False
        tre_Catagories.Enabled = False
        prgsBar.Step = 1
        Console.WriteLine(ModsName.IndexOf(tre_Catagories.SelectedNode.Text).ToString)
        UpdateLog("Attempting to Deactivate Mod File: " + ModsFileName.Item(ModsName.IndexOf(tre_Catagories.SelectedNode.Text)))
        CCore.DeactiveMod(ModsName.IndexOf(tre_Catagories.SelectedNode.Text))

        StatusBool = False
        tre_Catagories.Enabled = True
        prgsBar.Visible = False
        btnActivate.Enabled = True
        CMI_Active.Enabled = True
        If ModsEAWVer.Item(ModsName.IndexOf(tre_Catagories.SelectedNode.Text)) = "DEMO" Then
            tre_Catagories.SelectedNode.ImageIndex = 1
            tre_Catagories.SelectedNode.SelectedImageIndex = 1
        Else
            tre_Catagories.SelectedNode.ImageIndex = 3
            tre_Catagories.SelectedNode.SelectedImageIndex = 3
        End If
        tre_Catagories.SelectedNode = tre_Catagories.Nodes(0)
    End Sub

    ''' <summary>
    ''' Opens EAWMM.CHM from the application folder through the shell. On failure, the message is
    ''' logged and passed to ErrHandler with fixed codes.
    ''' </summary>
    Private Sub MI_Manu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_Manu.Click
        Dim ManuName As String = "\EAWMM.CHM"
        Console.WriteLine(appDir)
        Try
            Process.Start(appDir & ManuName)
        Catch ERRORcheck As Exception
            UpdateLog("!!!ERROR!!! - Viewing EAWMM.CHM! - See Error Window!")
            ErrHandler.Errorhandle(ERRORcheck.Message, 65, 13, False)
        End Try
    End Sub

    Private Sub btnURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnURL.Click
        Dim openurl As String = CurrModURL
        Console.WriteLine(appDir)
        Try
            If openurl.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Or openurl.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Or openurl.StartsWith("www.", StringComparison.OrdinalIgnoreCase) Then
                Process.Start(openurl)
            End If
        Catch ERRORcheck As Exception
            UpdateLog("!!!ERROR!!! - Opening Browser Failed! - See Error Window!")
            ErrHandler.Errorhandle(ERRORcheck.Message, 65, 14, False)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as btnURL_Click, applied to the forum value.
    ''' </summary>
    Private Sub btnForum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForum.Click
        Dim openurl As String = CurrModFourm
        Console.WriteLine(appDir)
        Try
            If openurl.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Or openurl.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Or openurl.StartsWith("www.", StringComparison.OrdinalIgnoreCase) Then
                Process.Start(openurl)
            End If
        Catch ERRORcheck As Exception
            UpdateLog("!!!ERROR!!! - Opening Browser Failed! - See Error Window!")
            ErrHandler.Errorhandle(ERRORcheck.Message, 65, 15, False)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line to the log box and scrolls to it. With SaveLog on, the whole log text is
    ''' written to logwin.txt on every call, so the file matches the box after each entry.
    ''' </summary>
    Public Sub UpdateLog(ByVal AddtxttoLog)
        txtLog.Text = txtLog.Text + vbCrLf + AddtxttoLog
        'Make txtLog scroll to show newest entry
        txtLog.SelectionStart = txtLog.TextLength
        txtLog.ScrollToCaret()
        If SaveLog = True Then
            Console.WriteLine("Save/update the log txt file!")
            ' The old file is deleted first because FileMode.CreateNew throws when the file
            ' already exists.
            If File.Exists(appDir & "\logwin.txt") Then
                File.Delete(appDir & "\logwin.txt")
            End If
            Dim logstream As FileStream = New FileStream(appDir & "\logwin.txt", FileMode.CreateNew, FileAccess.Write)
            Dim logwriter As StreamWriter
            logwriter = New StreamWriter(logstream)
            ' The stream is brand new, so the Seek leaves the write starting at position 0.
            logwriter.BaseStream.Seek(0, SeekOrigin.Begin)
            logwriter.Write(txtLog.Text)
            logwriter.Close()
            logstream.Close()
        End If
    End Sub

    ''' <summary>
    ''' Scrolls the log to its end on each tick. Once ForceLogScroll is False, the tick also stops
    ''' the timer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        'Make txtLog scroll to show newest entry
        txtLog.SelectionStart = txtLog.TextLength
        txtLog.ScrollToCaret()
        If ForceLogScroll = False Then
            Timer1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Starts only the demo path. This item belongs to MI_Run2, which Load keeps when both versions
    ''' are usable.
    ''' </summary>
    Private Sub MI_Run2_Demo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_Run2_Demo.Click
        If EAWrunning = True Then

        Else
            Try
                EAWid = Shell(EAWDPath, AppWinStyle.MaximizedFocus, False)
            Catch ERRORcheck As Exception
                UpdateLog("!!!ERROR!!! - Running Empire At War Failed! - See Error Window!")
                ErrHandler.Errorhandle(ERRORcheck.Message, 65, 12, False)
                Exit Sub
            End Try
            Console.WriteLine(EAWid)

            EAW = Process.GetProcessById(EAWid)
            EAWrunning = True
            TmrPrgs.Enabled = True
            StatusText = "Empire At War Demo Running...."
            stsBarInfoText.Text = StatusText
            UpdateLog("Empire At War Demo Is Running....")
        End If
    End Sub

    ''' <summary>
    ''' Retail counterpart of MI_Run2_Demo_Click, using EAWPath and its own status text.
    ''' </summary>
    Private Sub MI_Run2_Full_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_Run2_Full.Click
        If EAWrunning = True Then

        Else
            Try
                EAWid = Shell(EAWPath, AppWinStyle.MaximizedFocus, False)
            Catch ERRORcheck As Exception
                UpdateLog("!!!ERROR!!! - Running Empire At War Failed! - See Error Window!")
                ErrHandler.Errorhandle(ERRORcheck.Message, 65, 12, False)
                Exit Sub
            End Try
            Console.WriteLine(EAWid)

            EAW = Process.GetProcessById(EAWid)
            EAWrunning = True
            TmrPrgs.Enabled = True
            StatusText = "Empire At War Retail Running...."
            stsBarInfoText.Text = StatusText
            UpdateLog("Empire At War Retail Is Running....")
        End If
    End Sub
End Class
