' Copies a selected Empire at War mod into the game's GameData folder and records it as active.
' ActivateMod first counts the mods already active and asks for confirmation. It then resolves the
' mod's folder under the application's mods directory and picks the full or demo game path. Next
' it walks the mod's Data tree, renames each game file it will overwrite to a .eawmm backup, and
' copies every file across. A chosen option folder goes through the same steps afterwards, so its
' files land last. formatDir and GetDirectories are helpers that work on the shared EAWFullPath
' and Modfolders fields, and every path that fills the shared working lists empties them again
' before it leaves.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Resources

Imports Microsoft.Win32
Imports LSI

Partial Public Class clsCore
    '/---------------------------My Variables-----------------------\

    'Global Commonly Used ArrayLists
    '/------------------------Begin Mod Manager Functions----------------------------\

    'I use a slightly different syntax here for the functions for expieramentation and different producers to see witch one I like the best. eventually everything will sync with my favorite syntax.
    Public Sub ActivateMod(ByVal modselected)
        ' modselected is untyped, so the index is kept as a Double and converted back to an
        ' integer each time it indexes one of the per-mod lists such as ModsActive, ModsName,
        ' ModsCata or ModsEAWVer.
        Dim ModIndex As Double = modselected
        Dim ModsCurrentAct As IEnumerator = ModsActive.GetEnumerator()
        Dim ActiveMods As String = ""
        Dim ModPos As Double = 0
        Dim ActiveCount As Double = 0
        ' Counts the active mods and collects their names for the prompt. ModPos stays in step with
        ' the position in ModsActive, so ModsName(ModPos) is the matching name.
        Do While ModsCurrentAct.MoveNext
            If ModsCurrentAct.Current = True Then
                ActiveCount += 1
                ActiveMods += vbCrLf & ModsName(ModPos)
                ModPos += 1
            Else
                ModPos += 1
            End If
        Loop
        Console.WriteLine(ActiveCount.ToString)
        If ActiveCount >= 1 Then
            ' OtherModsActive is read again further down. While it is True, neither pass makes
            ' .eawmm backups, so a file another active mod has already put in GameData is never
            ' saved as a backup. The selected mod counts here too if ModsActive already marks it
            ' True.
            OtherModsActive = True
        Else
            OtherModsActive = False
            ' With nothing active there is nothing to confirm, so the prompt is jumped over.
            GoTo CoreBegin
        End If
        If OtherModsActive = True Then
            If MessageBox.Show("The Following mods are currently active:" & ActiveMods _
                        & vbCrLf & "Activing this mod could cause the other mods active to not function properly, are you sure you wish to proceede with the activation?" _
                            , "SW:Empire At War Mod Manager - Mod Activation Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                frmMain.FMain.UpdateLog("Mod Activation Failed! Aborted by user!")

                ' Answering No ends the run before any file is touched: the working lists are
                ' emptied, the selected mod is marked inactive and the progress bar is reset.
                modfiles.Clear()
                Modfolders.Clear()
                Modcontents.Clear()
                ModOpts.Clear()
                ModOptFolder.Clear()

                modfiles.TrimToSize()
                Modfolders.TrimToSize()
                Modcontents.TrimToSize()
                ModOpts.TrimToSize()
                ModOptFolder.TrimToSize()
                ModsActive(ModIndex) = False
                frmMain.FMain.prgsBar.Value = 0
                Exit Sub
            End If
        End If
CoreBegin:
        'First determine if a mod needs to be dependent on another mod, in other words - If the parent mod is not active, then do not let this one be activated!
        If CurrModDepend = "Yes" Then
            ' CheckModDepend gets the same index, and this method carries on to the option check
            ' afterwards whatever it decides.
            CheckModDepend(ModIndex)
        End If
        'Now that we have determined that dependencies are not the issue with activating this mod, lets now begin our first imporant step proceeding with activating a mod - making sure it has requred options.
        CheckModOptions(ModIndex)
        'since EAW Mods can be stored in Catagories, first we must find out if the current mod is in a catagory first:
        If ModsCata(ModIndex) = "N/A" Then
            'since our mod is not within a Catagory, the current mod path should be same of that found in the ModName column of the catagory. - so if mod3 is not N/A, then current mod path =(APP\mods\(currmodpath+currmodname))
            CurrModPath = appDir + "\mods\" + CurrModPath

        Else
            ' CataFolders is looked up by the position of the category name in CataNames, so the
            ' two lists must stay in step, and a name missing from CataNames gives index -1, which
            ' the lookup rejects with an exception. No separator is added after \mods, so the
            ' folder entry is joined as it stands. For example, an entry \Cat and a CurrModPath of
            ' MyMod\ give appDir\mods\Cat\MyMod\.
            If ModsinSubCata(ModIndex) = "N/A" Then
                CurrModPath = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModIndex))) + CurrModPath
            Else
                ' A subcategory is resolved through the same CataNames/CataFolders pair, and its
                ' folder is appended after the parent category's folder.
                CurrModPath = appDir + "\mods" + CataFolders.Item(CataNames.IndexOf(ModsCata.Item(ModIndex))) + CataFolders.Item(CataNames.IndexOf(ModsinSubCata.Item(ModIndex))) + CurrModPath
            End If
        End If
DirectExist:
        ' A missing mod folder is reported through the error handler and the method ends, leaving
        ' ModsActive as it was and the game folder untouched.
        If Directory.Exists(CurrModPath) = False Then
            frmMain.FMain.UpdateLog("!!!ERROR!!! - Activaing Mod Failed! Mod Directory Not Found! - See Error Window!")
            ErrHandler.Errorhandle("Path Does Not Exist", 65, 16, True)
            GoTo FinAct
        End If
        Console.WriteLine(CurrModPath)
        'Ok now we should start perparing to activating the mod... Firstly, we should decide if we wish to activate the mod is Full EAW or the DEMO version of EAW.
verstart:
        ' Only the exact text DEMO selects the demo path EAWDPath; any other value uses EAWPath,
        ' and both branches normalise it the same way.
        If ModsEAWVer(ModIndex) = "DEMO" Then
            EAWFullPath = EAWDPath
            ' formatDir cuts EAWFullPath back to its last backslash, and the check below appends
            ' GameData\ when it is missing. For example, C:\Games\EAW\GameData becomes
            ' C:\Games\EAW\ and then C:\Games\EAW\GameData\, while C:\Games\EAW\GameData\ is left
            ' unchanged.
            formatDir()
            Console.WriteLine(EAWFullPath)
            If EAWFullPath.EndsWith("\GameData\") = False Then
                EAWFullPath = EAWFullPath + "GameData\"
                Console.WriteLine(EAWFullPath)
                GoTo modstart
            End If
            GoTo modstart
        Else
            EAWFullPath = EAWPath
            formatDir()
            Console.WriteLine(EAWFullPath)
            If EAWFullPath.EndsWith("\GameData\") = False Then
                EAWFullPath = EAWFullPath + "GameData\"
                Console.WriteLine(EAWFullPath)
                GoTo modstart
            End If
        End If
modstart:
        ' The mod counts as active from here on. Only the no-Data failure paths below set it back
        ' to False.
        ModsActive(ModIndex) = True
        ' ShowDialog blocks until the option form closes, so whatever that form leaves in
        ' ModOptPickNum is in place before the option passes below read it.
        If ModHasOpts = True Then
            frmMain.FMain.UpdateLog("Mod has options! Prompting user to select an option.")
            frmMain.FModOpt.LoadModOpts()
            frmMain.FModOpt.ShowDialog()
        End If

        ' CurrModPath must end with a backslash for this test to find the folder. The base Data
        ' tree is copied first and any option afterwards, so option files overwrite base files
        ' with the same relative path.
        If Directory.Exists(CurrModPath & "Data\") = True Then
            frmMain.FMain.UpdateLog(ModsName(ModIndex) & " - Has a Data Directory, Proceeding with Activation...")

            ' The Data folder itself is listed so that its own top-level files are copied too.
            Modfolders.Add(CurrModPath & "Data")

            frmMain.FMain.UpdateLog("Listing Directories in Mod:")
            For Each foldered As String In Directory.GetDirectories(CurrModPath & "Data\")

                Modfolders.Add(foldered)
                frmMain.FMain.UpdateLog(foldered.Substring(foldered.LastIndexOf("Data")) + " - Directory Found!")
            Next
            ' GetDirectories adds every deeper level. The immediate children added just above are
            ' passed over there by its Contains check.
            GetDirectories()
            frmMain.FMain.prgsBar.PerformStep()
            Dim modsfold As IEnumerator = Modfolders.GetEnumerator()

            frmMain.FMain.UpdateLog("Listing Files In Mod:")
            Do While modsfold.MoveNext()
                Console.WriteLine(modsfold.Current)
                ' GetFiles does not recurse, but Modfolders already holds every folder of the
                ' tree, so Modcontents ends up with every file in it.
                For Each modf As String In Directory.GetFiles(modsfold.Current & "\")
                    Modcontents.Add(modf)
                    frmMain.FMain.UpdateLog(Path.GetFileName(modf) + " - File Found!")
                Next
            Loop
            frmMain.FMain.prgsBar.PerformStep()

            Dim modscont As IEnumerator = Modcontents.GetEnumerator()
            Do While modscont.MoveNext()
                Console.WriteLine(modscont.Current)
            Loop

            Dim modsdirs As IEnumerator = Modfolders.GetEnumerator()
            Do While modsdirs.MoveNext()

                Dim ModFolder As String = modsdirs.Current
                ' A mod folder maps into the game by keeping the text from its last occurrence of
                ' Data onwards. For example, ...\mods\MyMod\Data\Art\Textures becomes
                ' Data\Art\Textures, giving EAWFullPath & Data\Art\Textures\. The mapping
                ' therefore assumes no folder below Data has that text in its name. The target
                ' tree is created here because both the backup renames and the copies need it.
                If Directory.Exists(EAWFullPath & ModFolder.Substring(ModFolder.LastIndexOf("Data")) & "\") = False Then
                    Directory.CreateDirectory(EAWFullPath & ModFolder.Substring(ModFolder.LastIndexOf("Data")) & "\")
                End If
            Loop

            ' Each folder's own files are checked against its mapped target folder. An existing .eawmm
            ' is never replaced, so the first saved original survives repeated activations.
            If OtherModsActive = False Then
                ' Renaming rather than copying moves the game's file aside, so the File.Copy below
                ' writes a new file in its place while the original keeps its name plus .eawmm.
                frmMain.FMain.UpdateLog("Proceeding with Backup Operation....")
                Dim BackupFolders As IEnumerator = Modfolders.GetEnumerator()
                Do While BackupFolders.MoveNext()
                    Dim BackupFiles As IEnumerator = Directory.GetFiles(BackupFolders.Current & "\").GetEnumerator()

                    Dim BackupFolder As String = BackupFolders.Current
                    Do While BackupFiles.MoveNext()
                        Console.WriteLine(EAWFullPath & BackupFolder.Substring(BackupFolder.LastIndexOf("Data")) & "\")
                        If File.Exists(EAWFullPath & BackupFolder.Substring(BackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(BackupFiles.Current)) = True Then
                            Console.WriteLine("File Exists!")
                            If File.Exists(EAWFullPath & BackupFolder.Substring(BackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(BackupFiles.Current) & ".eawmm") = True Then
                                Console.WriteLine("Backup Exists, no need for another!!")
                            Else
                                Console.WriteLine("No Backup exists, so make it one!!!")
                                Rename(EAWFullPath & BackupFolder.Substring(BackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(BackupFiles.Current), EAWFullPath & BackupFolder.Substring(BackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(BackupFiles.Current) & ".eawmm")
                                frmMain.FMain.UpdateLog(Path.GetFileName(BackupFiles.Current) & ".eawmm - Backup Created!")
                            End If
                        Else
                            Console.WriteLine("File Dosn't Exist!")
                        End If
                    Loop
                    ' The bar advances once per mod folder during backups and once per file during
                    ' the copy.
                    frmMain.FMain.prgsBar.PerformStep()
                Loop
            End If
            frmMain.FMain.UpdateLog("Copying Mod Files to Empire At War Directory...")
            Dim CopyFiles As IEnumerator = Modcontents.GetEnumerator()

            Dim CopyFolder As String
            Do While CopyFiles.MoveNext()
                CopyFolder = Path.GetDirectoryName(CopyFiles.Current)

                ' The target folder comes from the file's own directory with the same Data cut.
                ' Overwrite is True, so a file that got no backup because another mod was active
                ' is simply replaced.
                File.Copy(CopyFiles.Current, EAWFullPath & CopyFolder.Substring(CopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(CopyFiles.Current), True)
                frmMain.FMain.prgsBar.PerformStep()

                Console.WriteLine(EAWFullPath & CopyFolder.Substring(CopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(CopyFiles.Current))
                Console.WriteLine("File Copied!")
                frmMain.FMain.UpdateLog(EAWFullPath & CopyFolder.Substring(CopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(CopyFiles.Current) & " - Copy Sucessfull!")
            Loop

            ' Only the path lists are emptied here. ModOpts and ModOptFolder are kept because the
            ' chosen option's folder is read from ModOptFolder next.
            If ModHasOpts = True Then

                modfiles.Clear()
                Modfolders.Clear()
                Modcontents.Clear()

                modfiles.TrimToSize()
                Modfolders.TrimToSize()
                Modcontents.TrimToSize()

                frmMain.FMain.UpdateLog("Proceeding to Activate Mod Option Selected By User....")
                ' ModOptPickNum indexes ModOptFolder directly. The choice is stored in
                ' ModsActiveOpt before its folder is checked, so it stays recorded even when that
                ' folder is missing. The entry is joined to Data with no separator, so ...\MyMod\
                ' plus opt\ gives ...\MyMod\opt\Data.
                Dim curmodopt As String = ModOptFolder(ModOptPickNum)

                ModsActiveOpt(ModIndex) = ModOptPickNum
                ' N/A marks a placeholder option. Since the base files are already copied, it is
                ' only logged and the run still ends with the success message.
                If curmodopt <> "N/A" Then
                    If Directory.Exists(CurrModPath & curmodopt & "Data") = True Then

                        Modfolders.Add(CurrModPath & curmodopt & "Data")
                        For Each foldero As String In Directory.GetDirectories(CurrModPath & curmodopt & "Data\")
                            Modfolders.Add(foldero)
                            frmMain.FMain.UpdateLog(foldero.Substring(foldero.LastIndexOf("Data")) + " - Directory Found!")
                        Next

                        GetDirectories()
                        frmMain.FMain.prgsBar.PerformStep()

                        Dim OptFolders As IEnumerator = Modfolders.GetEnumerator()

                        Do While OptFolders.MoveNext()
                            Console.WriteLine(OptFolders.Current)

                            For Each modfo As String In Directory.GetFiles(OptFolders.Current & "\")
                                Modcontents.Add(modfo)
                                frmMain.FMain.UpdateLog(Path.GetFileName(modfo) & " - File Found!")
                            Next
                        Loop
                        frmMain.FMain.prgsBar.PerformStep()

                        Dim OptContents As IEnumerator = Modcontents.GetEnumerator()
                        Do While OptContents.MoveNext()
                            Console.WriteLine(OptContents.Current)
                        Loop

                        Dim OptDirs As IEnumerator = Modfolders.GetEnumerator()

                        Do While OptDirs.MoveNext()
                            Dim ModFolder As String = OptDirs.Current
                            ' Option folders are cut at their last Data as well, so
                            ' ...\MyMod\opt\Data\Art lands in the same EAWFullPath & Data\Art\ as
                            ' the base mod's Art folder.
                            If Directory.Exists(EAWFullPath & ModFolder.Substring(ModFolder.LastIndexOf("Data")) & "\") = False Then
                                Directory.CreateDirectory(EAWFullPath & ModFolder.Substring(ModFolder.LastIndexOf("Data")) & "\")
                            End If
                        Loop

                        If OtherModsActive = False Then

                            frmMain.FMain.UpdateLog("Proceeding with Backup Operation....")
                            Dim OptBackupFolders As IEnumerator = Modfolders.GetEnumerator()

                            Do While OptBackupFolders.MoveNext()
                                Dim OptBackupFiles As IEnumerator = Directory.GetFiles(OptBackupFolders.Current & "\").GetEnumerator()

                                Dim OptBackupFolder As String = OptBackupFolders.Current

                                Do While OptBackupFiles.MoveNext()
                                    ' For an option file ...\MyMod\opt\Data\Art\a.tga, the test
                                    ' below looks at EAWFullPath & Data\Art\a.tga in the game and
                                    ' at ...\MyMod\Data\Art\a.tga in the base mod.
                                    Console.WriteLine(EAWFullPath & OptBackupFolder.Substring(OptBackupFolder.LastIndexOf("Data")) & "\")
                                    ' A file that the mod's base Data has just copied there is not an original.
                                    If File.Exists(EAWFullPath & OptBackupFolder.Substring(OptBackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptBackupFiles.Current)) = True And File.Exists(CurrModPath & OptBackupFolder.Substring(OptBackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptBackupFiles.Current)) = False Then
                                        Console.WriteLine("File Exists!")
                                        If File.Exists(EAWFullPath & OptBackupFolder.Substring(OptBackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptBackupFiles.Current) & ".eawmm") = True Then
                                            Console.WriteLine("Backup Exists, no need for another!!")
                                        Else
                                            Console.WriteLine("No Backup exists, so make it one!!!")
                                            Rename(EAWFullPath & OptBackupFolder.Substring(OptBackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptBackupFiles.Current), EAWFullPath & OptBackupFolder.Substring(OptBackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptBackupFiles.Current) & ".eawmm")
                                            frmMain.FMain.UpdateLog(Path.GetFileName(OptBackupFiles.Current) & ".eawmm - Backup Created!")
                                        End If
                                    Else
                                        Console.WriteLine("File Dosn't Exist!")
                                    End If
                                Loop

                                frmMain.FMain.prgsBar.PerformStep()
                            Loop
                        End If

                        frmMain.FMain.UpdateLog("Copying Mod Files to Empire At War Directory...")
                        'copy files to GameData
                        Dim OptCopyFiles As IEnumerator = Modcontents.GetEnumerator()

                        Dim OptCopyFolder As String

                        Do While OptCopyFiles.MoveNext()
                            OptCopyFolder = Path.GetDirectoryName(OptCopyFiles.Current)

                            ' Option files are copied after the base files with overwrite on, so
                            ' where both have the same relative path, the option's version is the
                            ' one left in the game.
                            File.Copy(OptCopyFiles.Current, EAWFullPath & OptCopyFolder.Substring(OptCopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptCopyFiles.Current), True)
                            frmMain.FMain.prgsBar.PerformStep()

                            Console.WriteLine(EAWFullPath & OptCopyFolder.Substring(OptCopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptCopyFiles.Current))
                            Console.WriteLine("File Copied!")
                            frmMain.FMain.UpdateLog(EAWFullPath & OptCopyFolder.Substring(OptCopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptCopyFiles.Current) & " - Copy Sucessfull!")
                        Loop

                    Else
                        ' Here a missing option folder is only a skip. The base files are already
                        ' in the game, so ModsActive stays True, all lists are cleared and the bar
                        ' is set to full, but no success message is logged.
                        Console.WriteLine("DATA Dosn't Exist 2")
                        frmMain.FMain.UpdateLog("Mod Option Selected Skipped! Not A vaild Mod Option/Directory Dosn't exist!")
                        modfiles.Clear()
                        Modfolders.Clear()
                        Modcontents.Clear()
                        ModOpts.Clear()
                        ModOptFolder.Clear()

                        modfiles.TrimToSize()
                        Modfolders.TrimToSize()
                        Modcontents.TrimToSize()
                        ModOpts.TrimToSize()
                        ModOptFolder.TrimToSize()

                        frmMain.FMain.prgsBar.Value = 100
                        GoTo FinAct
                    End If

                Else
                    frmMain.FMain.UpdateLog("Mod Option is an Empty Placeholder! Skipping...")
                End If
            End If
            ' Reached after the base copy, once the option pass has copied its files or skipped a
            ' placeholder. Every working list is emptied so the next activation starts from empty
            ' lists.
            frmMain.FMain.UpdateLog(ModsName(ModIndex) & " - Sucessfully Activated!")
            modfiles.Clear()
            Modfolders.Clear()
            Modcontents.Clear()
            ModOpts.Clear()
            ModOptFolder.Clear()

            modfiles.TrimToSize()
            Modfolders.TrimToSize()
            Modcontents.TrimToSize()
            ModOpts.TrimToSize()
            ModOptFolder.TrimToSize()
            frmMain.FMain.prgsBar.Value = 100
            GoTo FinAct
NoDirect:
        Else
            ' On this path nothing is copied unless the chosen option supplies its own Data
            ' folder.
            Console.WriteLine("DATA Dosn't Exist")
            frmMain.FMain.UpdateLog(ModsName(ModIndex) & " - Doesn't Have a Data Directory, Checking For Mod Options...")
            If ModHasOpts = True Then
                modfiles.Clear()
                Modfolders.Clear()
                Modcontents.Clear()

                modfiles.TrimToSize()
                Modfolders.TrimToSize()
                Modcontents.TrimToSize()

                frmMain.FMain.UpdateLog("Proceeding to Activate Mod Option Selected By User....")
                ' Same option handling as in the branch above, except that here the option is the
                ' only source of files.
                Dim curmodopt As String = ModOptFolder(ModOptPickNum)

                ModsActiveOpt(ModIndex) = ModOptPickNum

                If curmodopt <> "N/A" Then
                    Console.WriteLine(CurrModPath + curmodopt + "Data")
                    Console.WriteLine(Directory.Exists(CurrModPath + curmodopt + "Data").ToString)
                    If Directory.Exists(CurrModPath + curmodopt + "Data") = True Then
                        Modfolders.Add(CurrModPath & curmodopt & "Data")
                        For Each foldero As String In Directory.GetDirectories(CurrModPath & curmodopt & "Data\")
                            Modfolders.Add(foldero)
                            frmMain.FMain.UpdateLog(foldero.Substring(foldero.LastIndexOf("Data")) + " - Directory Found!")
                        Next

                        GetDirectories()
                        frmMain.FMain.prgsBar.PerformStep()

                        Dim OptFolders As IEnumerator = Modfolders.GetEnumerator()

                        Do While OptFolders.MoveNext()
                            Console.WriteLine(OptFolders.Current)

                            For Each modfo As String In Directory.GetFiles(OptFolders.Current & "\")
                                Modcontents.Add(modfo)
                                frmMain.FMain.UpdateLog(Path.GetFileName(modfo) & " - File Found!")
                            Next
                        Loop
                        frmMain.FMain.prgsBar.PerformStep()

                        Dim OptContents As IEnumerator = Modcontents.GetEnumerator()
                        Do While OptContents.MoveNext()
                            Console.WriteLine(OptContents.Current)
                        Loop

                        Dim OptDirs As IEnumerator = Modfolders.GetEnumerator()

                        Do While OptDirs.MoveNext()

                            Dim ModFolder As String = OptDirs.Current
                            Console.WriteLine(ModFolder)
                            If Directory.Exists(EAWFullPath & ModFolder.Substring(ModFolder.LastIndexOf("Data")) & "\") = False Then
                                Directory.CreateDirectory(EAWFullPath & ModFolder.Substring(ModFolder.LastIndexOf("Data")) & "\")
                            End If
                        Loop

                        If OtherModsActive = False Then
                            frmMain.FMain.UpdateLog("Proceeding with Backup Operation....")

                            Dim OptBackupFolders As IEnumerator = Modfolders.GetEnumerator()

                            Do While OptBackupFolders.MoveNext()
                                Dim OptBackupFiles As IEnumerator = Directory.GetFiles(OptBackupFolders.Current & "\").GetEnumerator()

                                Dim OptBackupFolder As String = OptBackupFolders.Current

                                Do While OptBackupFiles.MoveNext()
                                    Console.WriteLine(EAWFullPath & OptBackupFolder.Substring(OptBackupFolder.LastIndexOf("Data")) & "\")
                                    ' Unlike the option pass that follows a base copy, there is no
                                    ' base-mod test here. The mod has no Data folder, so every
                                    ' existing game file the option replaces gets a .eawmm backup
                                    ' if it has none yet.
                                    If File.Exists(EAWFullPath & OptBackupFolder.Substring(OptBackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptBackupFiles.Current)) = True Then
                                        Console.WriteLine("File Exists!")
                                        If File.Exists(EAWFullPath & OptBackupFolder.Substring(OptBackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptBackupFiles.Current) & ".eawmm") = True Then
                                            Console.WriteLine("Backup Exists, no need for another!!")
                                        Else
                                            Console.WriteLine("No Backup exists, so make it one!!!")
                                            Rename(EAWFullPath & OptBackupFolder.Substring(OptBackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptBackupFiles.Current), EAWFullPath & OptBackupFolder.Substring(OptBackupFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptBackupFiles.Current) & ".eawmm")
                                            frmMain.FMain.UpdateLog(Path.GetFileName(OptBackupFiles.Current) & ".eawmm - Backup Created!")
                                        End If
                                    Else
                                        Console.WriteLine("File Dosn't Exist!")
                                    End If
                                Loop

                                frmMain.FMain.prgsBar.PerformStep()
                            Loop
                        End If
                        frmMain.FMain.UpdateLog("Copying Mod Files to Empire At War Directory...")

                        'copy files to GameData
                        Dim OptCopyFiles As IEnumerator = Modcontents.GetEnumerator()

                        Dim OptCopyFolder As String

                        Do While OptCopyFiles.MoveNext()
                            OptCopyFolder = Path.GetDirectoryName(OptCopyFiles.Current)

                            File.Copy(OptCopyFiles.Current, EAWFullPath & OptCopyFolder.Substring(OptCopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptCopyFiles.Current), True)
                            frmMain.FMain.prgsBar.PerformStep()

                            Console.WriteLine(EAWFullPath & OptCopyFolder.Substring(OptCopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptCopyFiles.Current))
                            Console.WriteLine("File Copied!")
                            frmMain.FMain.UpdateLog(EAWFullPath & OptCopyFolder.Substring(OptCopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(OptCopyFiles.Current) & " - Copy Sucessfull!")
                        Loop

                        frmMain.FMain.UpdateLog(ModsName(ModIndex) & " - Sucessfully Activated!")

                        modfiles.Clear()
                        Modfolders.Clear()
                        Modcontents.Clear()
                        ModOpts.Clear()
                        ModOptFolder.Clear()

                        modfiles.TrimToSize()
                        Modfolders.TrimToSize()
                        Modcontents.TrimToSize()
                        ModOpts.TrimToSize()
                        ModOptFolder.TrimToSize()

                        frmMain.FMain.prgsBar.Value = 100

                    Else
                        Console.WriteLine("DATA Dosn't Exist 2")
                        frmMain.FMain.UpdateLog("Mod Option Selected Skipped! Not A vaild Mod Option/Directory Dosn't exist!")
                        frmMain.FMain.UpdateLog("Mod Activation Failed! Mod Skipped!")
                        modfiles.Clear()
                        Modfolders.Clear()
                        Modcontents.Clear()
                        ModOpts.Clear()
                        ModOptFolder.Clear()

                        modfiles.TrimToSize()
                        Modfolders.TrimToSize()
                        Modcontents.TrimToSize()
                        ModOpts.TrimToSize()
                        ModOptFolder.TrimToSize()
                        ' Here a missing option folder fails the activation, because nothing has
                        ' been copied: the mod is marked inactive again and the bar is reset to 0.
                        ModsActive(ModIndex) = False

                        frmMain.FMain.prgsBar.Value = 0
                        GoTo FinAct
                    End If
                Else
                    ' A placeholder option also fails the activation in this branch, since it
                    ' leaves no files to copy at all.
                    frmMain.FMain.UpdateLog("Mod Option is an Empty Placeholder! Skipping...")
                    frmMain.FMain.UpdateLog("Mod Activation Failed! Mod Skipped!")
                    modfiles.Clear()
                    Modfolders.Clear()
                    Modcontents.Clear()
                    ModOpts.Clear()
                    ModOptFolder.Clear()

                    modfiles.TrimToSize()
                    Modfolders.TrimToSize()
                    Modcontents.TrimToSize()
                    ModOpts.TrimToSize()
                    ModOptFolder.TrimToSize()
                    ModsActive(ModIndex) = False

                    frmMain.FMain.prgsBar.Value = 0
                    GoTo FinAct
                End If
            Else
                ' With no Data folder and no options nothing is copied, so the mod is marked
                ' inactive again.
                frmMain.FMain.UpdateLog("Mod Activation Failed! Mod Skipped!")
                ModsActive(ModIndex) = False
                GoTo FinAct
            End If
        End If
FinAct:
    End Sub

    'Used to format the EAW Game Data Path and to make sure it ends with a \ - Recursive
    Public Sub formatDir()
        ' Each call removes one character until EAWFullPath ends with a backslash, keeping the
        ' path up to and including its last backslash. C:\Games\EAW\GameData loses eight
        ' characters over nine calls. A path with no backslash is cut down to empty, where Remove
        ' at position -1 throws.
        If EAWFullPath.EndsWith("\") = True Then
            Exit Sub
        Else
            Dim folderlen As Double = EAWFullPath.Length - 1
            EAWFullPath = EAWFullPath.Remove(folderlen, 1)
            formatDir()
        End If
    End Sub

    'A Procedure i made myself to Recursively get Directories from Directories - So pwn0rd!
    Public Sub GetDirectories()
        Console.WriteLine(Modfolders.Count)
        Console.WriteLine("break")
        ' Modfolders serves as a work queue. G walks it by index while new subfolders are appended
        ' to its end, and Count is read again on each pass, so every level below gets listed. For
        ' example, with [Data, Data\Art], G=0 adds Data\Scripts and G=1 adds Data\Art\Textures.
        ' The loop ends once G passes the last entry and nothing new was added.
        Dim G As Double = 0
        Do While G < Modfolders.Count
            For Each foldersz As String In Directory.GetDirectories(Modfolders(G))
                Console.WriteLine(foldersz)
                ' Contains keeps each folder in the list once, so folders the caller already added
                ' are not listed a second time.
                If Modfolders.Contains(foldersz) = False Then
                    Modfolders.Add(foldersz)
                    ' The log shows the folder from its last Data onwards, the same cut
                    ' ActivateMod uses to place it in the game.
                    frmMain.FMain.UpdateLog(foldersz.Substring(foldersz.LastIndexOf("Data")) + " - Directory Found!")
                End If
            Next
            G += 1
        Loop

    End Sub

End Class
