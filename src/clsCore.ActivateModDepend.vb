' Activates one mod from the manager's list by copying its Data folder, and optionally a
' user-picked option folder, into the game's GameData directory. The mod's relative folder is read
' from the [PATH] block of its definition file and then resolved under the mods folder and any
' category folders. Class-level lists (Modfolders, Modcontents, modfiles, ModOpts, ModOptFolder)
' carry the folder and file lists from one step to the next and are cleared when a branch
' finishes. Each copy pass runs in a fixed order: list folders, list files, create target folders,
' back up existing game files (only when no other mod is active), then copy with overwrite. The
' option pass repeats that order after the base pass, or alone when the mod has no Data folder.
Imports System.IO
Imports LSI

Partial Public Class clsCore

    ''' <summary>
    ''' ModNumb is an index into the parallel per-mod lists (ModsName, ModsCata, ModsinSubCata,
    ''' ModsFileName, ModsActive, ModsActiveOpt). The outcome is reported through the log, the
    ''' progress bar and ModsActive, not through a return value.
    ''' </summary>
    Public Sub ActivateModDepend(ByVal ModNumb)
        '=========================================================
        'ACTIVATES MODS WITH DEPENDS, INCLUDING CHECKS & BACKUP
        '=========================================================
        frmMain.FMain.UpdateLog(ModsName.Item(ModNumb) & " - Is Sub-Dependent! Attempting to Activate...")
        ' ModIndex holds the same index as a Double and is used for every later list lookup.
        Dim ModIndex As Double = ModNumb
        ' The definition file is read from the mods folder, or from the category folder plus the
        ' sub-category folder where ModsCata and ModsinSubCata are not "N/A", as ModPath is built
        ' below. Nothing is inserted between the parts, so each CataFolders entry has to carry its
        ' own backslashes.
        Dim SubDependFS As FileStream = New FileStream(appDir & "\mods" & If(ModsCata.Item(ModIndex) = "N/A", "\", CataFolders(CataNames.IndexOf(ModsCata.Item(ModIndex))) & If(ModsinSubCata.Item(ModIndex) = "N/A", "", CataFolders(CataNames.IndexOf(ModsinSubCata.Item(ModIndex))))) & ModsFileName.Item(ModIndex), FileMode.Open, FileAccess.Read)
        Dim SubDependSR As StreamReader = New StreamReader(SubDependFS)
        SubDependSR.BaseStream.Seek(0, SeekOrigin.Begin)
        ' The whole definition file is read into memory so that both tags can be located with
        ' IndexOf.
        Dim WholeFile As String = SubDependSR.ReadToEnd
        Dim strLoc, endLoc As Double, ModPath As String
        ' The relative folder sits between [PATH] and [/PATH]. Adding 8 skips the six characters
        ' of "[PATH]" and two more, and endLoc stops two characters before "[/PATH]", which fits a
        ' CR LF pair on each side. Example: "[PATH]" + CRLF + "MyMod\" + CRLF + "[/PATH]" gives
        ' strLoc 8 and endLoc 16 - 2 = 14, so Substring(8, 6) yields "MyMod\".
        strLoc = WholeFile.IndexOf("[PATH]")
        strLoc = strLoc + 8
        Console.WriteLine(strLoc.ToString)
        endLoc = WholeFile.IndexOf("[/PATH]")
        endLoc = endLoc - 2
        Console.WriteLine(endLoc.ToString)
        ' Later code appends "Data\" and option folders straight onto this value, so the text
        ' between the tags has to end with a backslash.
        ModPath = WholeFile.Substring(strLoc, (endLoc - strLoc))
        Console.WriteLine(ModPath)
        ' The reader and stream are closed here, before any folder or file work begins.
        SubDependSR.Close()
        SubDependFS.Close()
        ' ModsActive and ModsName are walked in step by the counter ModPos, which relies on the two
        ' lists being index-aligned. This runs before this mod is marked active further down, so
        ' the mod only counts itself if it was already active.
        Dim ModsCurrentAct As System.Collections.IEnumerator = ModsActive.GetEnumerator
        ' ModPos and ActiveCount start at 0. ModPos advances on every entry, active or not, so
        ' that it stays aligned with ModsName.
        Dim ModPos, ActiveCount As Double
        Dim ActiveMods As String = ""
        While ModsCurrentAct.MoveNext
            If ModsCurrentAct.Current = True Then
                ActiveCount = ActiveCount + 1
                ' Each active name is prefixed with a line break, so the confirmation box below
                ' shows one mod per line after its heading.
                ActiveMods = ActiveMods & vbCrLf & ModsName.Item(ModPos)
            End If
            ModPos = ModPos + 1
        End While
        Console.WriteLine(ActiveCount.ToString)
        ' OtherModsActive is a class field. Besides choosing whether to ask for confirmation, it
        ' also gates every backup step below: when any mod is active, no .eawmm backups are made.
        If ActiveCount >= 1 Then
            OtherModsActive = True
        Else
            OtherModsActive = False
        End If
        If OtherModsActive Then
            ' Answering No aborts the activation. Answering Yes falls through the empty Else and
            ' carries on.
            If MessageBox.Show("The Following mods are currently active:" & ActiveMods & vbCrLf & "Activing this mod could cause the other mods active to not function properly, are you sure you wish to proceede with the activation?", "SW:Empire At War Mod Manager - Mod Activation Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                frmMain.FMain.UpdateLog("Sub-Dependent Mod Activation Failed! Aborted by user!")
                ' On abort, the shared lists are emptied and trimmed, the mod is marked inactive
                ' and the progress bar is reset. No files have been touched at this point.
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
                ModsActive.Item(ModIndex) = False
                frmMain.FMain.prgsBar.Value = 0
                Exit Sub
            Else
            End If
        End If
        ' CheckModOptions runs with this index before ModHasOpts is consulted at the options
        ' prompt further down.
        CheckModOptions(ModIndex)

        ' ModPath is resolved the same way as the definition file path above. With appDir
        ' "C:\EAWMM", an uncategorised "MyMod\" becomes "C:\EAWMM\mods\MyMod\". With a category
        ' whose CataFolders entry is "\Cat\", it becomes "C:\EAWMM\mods\Cat\MyMod\". A
        ' sub-category entry is appended after the category entry in the same way.
        If ModsCata.Item(ModIndex) = "N/A" Then
            ModPath = appDir & "\mods\" & ModPath
        Else
            If ModsinSubCata.Item(ModIndex) = "N/A" Then
                ModPath = appDir & "\mods" & CataFolders(CataNames.IndexOf(ModsCata.Item(ModIndex))) & ModPath
            Else
                ModPath = appDir & "\mods" & CataFolders(CataNames.IndexOf(ModsCata.Item(ModIndex))) & CataFolders(CataNames.IndexOf(ModsinSubCata.Item(ModIndex))) & ModPath
            End If
        End If
        ' When the folder is missing, the method logs, hands off to ErrHandler and exits.
        ' ModsActive is not changed and the shared lists are not cleared on this path.
        If System.IO.Directory.Exists(ModPath) = False Then
            frmMain.FMain.UpdateLog("!!!ERROR!!! - Activaing Mod Sub-Dependent Failed! Mod Directory Not Found! - See Error Window!")
            ErrHandler.Errorhandle("Path Does Not Exist", 65, 16, True)
            Exit Sub
        Else
            Console.WriteLine(ModPath)
            ' EAWFullPath is rebuilt from EAWPath on each call and then adjusted by formatDir.
            ' "GameData\" is appended directly, so the result is expected to end in a backslash:
            ' "C:\Games\EAW\" becomes "C:\Games\EAW\GameData\".
            EAWFullPath = EAWPath
            formatDir()
            Console.WriteLine(EAWFullPath)
            If EAWFullPath.EndsWith("\GameData\") = False Then
                EAWFullPath = EAWFullPath & "GameData\"
                Console.WriteLine(EAWFullPath)
            End If
            ' The mod is marked active before any file is copied. Only the no-Data branches below
            ' set it back to False.
            ModsActive.Item(ModIndex) = True
            ' ShowDialog is modal, so execution waits here until the options form closes.
            ' ModOptPickNum is read only after that, when the chosen option folder is looked up.
            If ModHasOpts Then
                frmMain.FMain.UpdateLog("Mod Sub-Dependent has options! Prompting user to select an option.")
                frmMain.FModOpt.LoadModOpts()
                frmMain.FModOpt.ShowDialog()
            End If

            ' When the mod has its own Data folder, the base files are copied first and any chosen
            ' option is layered on top afterwards.
            If Directory.Exists(ModPath & "Data\") = True Then
                frmMain.FMain.UpdateLog(ModsName.Item(ModIndex) & " - Has a Data Directory, Proceeding with Sub-Dependent Activation...")
                ' The top-level Data folder is stored without a trailing backslash. Every later
                ' use adds "\" itself before listing or mapping it.
                Modfolders.Add(ModPath & "Data")
                frmMain.FMain.UpdateLog("Listing Directories in Sub-Dependent Mod:")
                Dim MfolderArray As String
                ' Only the direct subfolders of Data are listed here. The file scan below takes
                ' files only from folders that appear in Modfolders.
                For Each MfolderArray In Directory.GetDirectories(ModPath & "Data\")
                    Modfolders.Add(MfolderArray)
                    frmMain.FMain.UpdateLog(MfolderArray.Substring(MfolderArray.LastIndexOf("Data")) & " - Directory Found!")
                Next
                ' GetDirectories runs after the direct subfolders are listed and before the file
                ' scan, so any folders it adds to Modfolders are included in that scan.
                GetDirectories()
                frmMain.FMain.prgsBar.PerformStep()
                Dim mfoldera As System.Collections.IEnumerator = Modfolders.GetEnumerator
                frmMain.FMain.UpdateLog("Listing Files In Mod:")
                While mfoldera.MoveNext
                    Console.WriteLine(mfoldera.Current)
                    Dim MfileArray As String
                    ' Directory.GetFiles is not recursive. Each folder contributes only its own
                    ' files, and every file path goes into Modcontents for the copy pass.
                    For Each MfileArray In Directory.GetFiles(mfoldera.Current & "\")
                        Modcontents.Add(MfileArray)
                        frmMain.FMain.UpdateLog(Path.GetFileName(MfileArray) & " - File Found!")
                    Next
                End While
                frmMain.FMain.prgsBar.PerformStep()
                ' This loop only echoes the gathered file list to the console.
                Dim MContentsCurrent As System.Collections.IEnumerator = Modcontents.GetEnumerator
                While MContentsCurrent.MoveNext
                    Console.WriteLine(MContentsCurrent.Current)
                End While
                ' Each source folder is mapped to a game folder by taking the text from the last
                ' "Data" in its path. For example, "C:\EAWMM\mods\MyMod\Data\Art\Models" maps to
                ' EAWFullPath & "Data\Art\Models\". Missing target folders are created here
                ' because File.Copy needs them to exist.
                mfoldera = Modfolders.GetEnumerator
                While mfoldera.MoveNext
                    Dim BackupDirCheckSec As String = mfoldera.Current
                    Dim BackupDirCheckSecChopA As Integer = BackupDirCheckSec.LastIndexOf("Data")
                    If System.IO.Directory.Exists(EAWFullPath & BackupDirCheckSec.Substring(BackupDirCheckSecChopA) & "\") = False Then
                        Directory.CreateDirectory(EAWFullPath & BackupDirCheckSec.Substring(BackupDirCheckSecChopA) & "\")
                    End If
                End While
                ' Backups are made only when no other mod is active, as decided before the
                ' confirmation prompt.
                If OtherModsActive = False Then
                    frmMain.FMain.UpdateLog("Proceeding with Backup Operation....")
                    mfoldera = Modfolders.GetEnumerator
                    ' Each folder's own files are checked against its mapped game folder. An
                    ' existing game file is moved aside to name.eawmm.
                    While mfoldera.MoveNext
                        ' Files are listed again per folder from disk rather than read from
                        ' Modcontents, so each file is checked against the game folder mapped from
                        ' its own folder.
                        Dim MContentsCurrentSec As System.Collections.IEnumerator = Directory.GetFiles(mfoldera.Current & "\").GetEnumerator
                        Dim BackupModDirCheckSec As String = mfoldera.Current
                        Dim BackupModDirCheckSecChopA As Integer = BackupModDirCheckSec.LastIndexOf("Data")
                        While MContentsCurrentSec.MoveNext
                            Console.WriteLine(EAWFullPath & BackupModDirCheckSec.Substring(BackupModDirCheckSecChopA) & "\")
                            If System.IO.File.Exists(EAWFullPath & BackupModDirCheckSec.Substring(BackupModDirCheckSecChopA) & "\" & Path.GetFileName(MContentsCurrentSec.Current)) = True Then
                                Console.WriteLine("File Exists!")
                                ' An existing .eawmm is never replaced, so it keeps the first file
                                ' backed up under that name. In that case the current game file is
                                ' simply overwritten by the copy below.
                                If System.IO.File.Exists(EAWFullPath & BackupModDirCheckSec.Substring(BackupModDirCheckSecChopA) & "\" & Path.GetFileName(MContentsCurrentSec.Current) & ".eawmm") = True Then
                                    Console.WriteLine("Backup Exists, no need for another!!")
                                Else
                                    Console.WriteLine("No Backup exists, so make it one!!!")
                                    ' Rename moves the game file aside, which leaves its original
                                    ' name free for the mod's copy.
                                    Rename(EAWFullPath & BackupModDirCheckSec.Substring(BackupModDirCheckSecChopA) & "\" & Path.GetFileName(MContentsCurrentSec.Current), EAWFullPath & BackupModDirCheckSec.Substring(BackupModDirCheckSecChopA) & "\" & Path.GetFileName(MContentsCurrentSec.Current) & ".eawmm")
                                    frmMain.FMain.UpdateLog(Path.GetFileName(MContentsCurrentSec.Current) & ".eawmm - Backup Created!")
                                End If
                            Else
                                Console.WriteLine("File Dosn't Exist!")
                            End If
                        End While
                        ' The progress bar steps once per folder in this pass.
                        frmMain.FMain.prgsBar.PerformStep()
                    End While
                End If
                frmMain.FMain.UpdateLog("Copying Sub-Depedent Mod Files to Empire At War Directory...")
                MContentsCurrent = Modcontents.GetEnumerator
                Dim CopyFolder As String
                While MContentsCurrent.MoveNext
                    CopyFolder = Path.GetDirectoryName(MContentsCurrent.Current)
                    ' The target folder comes from the file's own directory, cut at its last
                    ' "Data". For example, "...\MyMod\Data\XML\Units.xml" goes to EAWFullPath &
                    ' "Data\XML\Units.xml". Overwrite is True, so game files and files left by
                    ' earlier mods are replaced.
                    File.Copy(MContentsCurrent.Current, EAWFullPath & CopyFolder.Substring(CopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(MContentsCurrent.Current), True)
                    frmMain.FMain.prgsBar.PerformStep()
                    Console.WriteLine(EAWFullPath & CopyFolder.Substring(CopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(MContentsCurrent.Current))
                    Console.WriteLine("File Copied!")
                    frmMain.FMain.UpdateLog(EAWFullPath & CopyFolder.Substring(CopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(MContentsCurrent.Current) & " - Copy Sucessfull!")
                End While
                ' The option pass reuses the same lists, so the base pass's folder and file lists
                ' are emptied first. ModOpts and ModOptFolder are kept because the chosen folder
                ' is read from ModOptFolder.
                If ModHasOpts = True Then
                    modfiles.Clear()
                    Modfolders.Clear()
                    Modcontents.Clear()
                    modfiles.TrimToSize()
                    Modfolders.TrimToSize()
                    Modcontents.TrimToSize()
                    frmMain.FMain.UpdateLog("Proceeding to Activate Sub-Dependent Mod Option Selected By User....")
                    ' ModOptPickNum indexes ModOptFolder, and the same number is recorded in
                    ' ModsActiveOpt for this mod.
                    Dim ModPickPath As String = ModOptFolder.Item(ModOptPickNum)
                    ModsActiveOpt.Item(ModIndex) = ModOptPickNum
                    ' "N/A" marks a placeholder option with no folder. It is logged and skipped,
                    ' and the base activation still ends as a success.
                    If ModPickPath <> "N/A" Then
                        ' The option folder is appended directly onto ModPath. With ModPath
                        ' "...\MyMod\" and a pick of "OptA\", the folder checked is
                        ' "...\MyMod\OptA\Data".
                        If System.IO.Directory.Exists(ModPath & ModPickPath & "Data") Then
                            Modfolders.Add(ModPath & ModPickPath & "Data")
                            Dim MfolderArrayB As String
                            For Each MfolderArrayB In Directory.GetDirectories(ModPath & ModPickPath & "Data\")
                                Modfolders.Add(MfolderArrayB)
                                frmMain.FMain.UpdateLog(MfolderArrayB.Substring(MfolderArrayB.LastIndexOf("Data")) & " - Directory Found!")
                            Next
                            ' Same order as the base pass: list the subfolders, call
                            ' GetDirectories, gather the files, create the target folders, back
                            ' up, then copy.
                            GetDirectories()
                            frmMain.FMain.prgsBar.PerformStep()
                            mfoldera = Modfolders.GetEnumerator
                            While mfoldera.MoveNext
                                Console.WriteLine(mfoldera.Current)
                                Dim MfileArray As String
                                For Each MfileArray In Directory.GetFiles(mfoldera.Current & "\")
                                    Modcontents.Add(MfileArray)
                                    frmMain.FMain.UpdateLog(Path.GetFileName(MfileArray) & " - File Found!")
                                Next
                            End While
                            frmMain.FMain.prgsBar.PerformStep()
                            MContentsCurrent = Modcontents.GetEnumerator
                            While MContentsCurrent.MoveNext
                                Console.WriteLine(MContentsCurrent.Current)
                            End While
                            ' Option folders map to the same GameData targets as base folders,
                            ' because the path is cut at the last "Data".
                            mfoldera = Modfolders.GetEnumerator
                            While mfoldera.MoveNext
                                Dim BackupDirCheckThd As String = mfoldera.Current
                                Dim BackupDirCheckThdChopA As Integer = BackupDirCheckThd.LastIndexOf("Data")
                                If System.IO.Directory.Exists(EAWFullPath & BackupDirCheckThd.Substring(BackupDirCheckThdChopA) & "\") = False Then
                                    Directory.CreateDirectory(EAWFullPath & BackupDirCheckThd.Substring(BackupDirCheckThdChopA) & "\")
                                End If
                            End While
                            If OtherModsActive = False Then
                                frmMain.FMain.UpdateLog("Proceeding with Backup Operation....")
                                mfoldera = Modfolders.GetEnumerator
                                While mfoldera.MoveNext
                                    Dim MContentsCurrentThd As System.Collections.IEnumerator = Directory.GetFiles(mfoldera.Current & "\").GetEnumerator
                                    Dim BackupModDirCheckThd As String = mfoldera.Current
                                    Dim BackupModDirCheckThdChopA As Integer = BackupModDirCheckThd.LastIndexOf("Data")
                                    While MContentsCurrentThd.MoveNext
                                        Console.WriteLine(EAWFullPath & BackupModDirCheckThd.Substring(BackupModDirCheckThdChopA) & "\")
                                        ' A file that the mod's base Data has just copied there is not an original.
                                        If System.IO.File.Exists(EAWFullPath & BackupModDirCheckThd.Substring(BackupModDirCheckThdChopA) & "\" & Path.GetFileName(MContentsCurrentThd.Current)) = True And System.IO.File.Exists(ModPath & BackupModDirCheckThd.Substring(BackupModDirCheckThdChopA) & "\" & Path.GetFileName(MContentsCurrentThd.Current)) = False Then
                                            Console.WriteLine("File Exists!")
                                            If System.IO.File.Exists(EAWFullPath & BackupModDirCheckThd.Substring(BackupModDirCheckThdChopA) & "\" & Path.GetFileName(MContentsCurrentThd.Current) & ".eawmm") = True Then
                                                Console.WriteLine("Backup Exists, no need for another!!")
                                            Else
                                                Console.WriteLine("No Backup exists, so make it one!!!")
                                                ' Only game files that did not come from the mod's
                                                ' base Data reach this rename. Files the base just
                                                ' copied are overwritten by the option's copy with
                                                ' no backup.
                                                Rename(EAWFullPath & BackupModDirCheckThd.Substring(BackupModDirCheckThdChopA) & "\" & Path.GetFileName(MContentsCurrentThd.Current), EAWFullPath & BackupModDirCheckThd.Substring(BackupModDirCheckThdChopA) & "\" & Path.GetFileName(MContentsCurrentThd.Current) & ".eawmm")
                                                frmMain.FMain.UpdateLog(Path.GetFileName(MContentsCurrentThd.Current) & ".eawmm - Backup Created!")
                                            End If
                                        Else
                                            Console.WriteLine("File Dosn't Exist!")
                                        End If
                                    End While
                                    frmMain.FMain.prgsBar.PerformStep()
                                End While
                            End If
                            frmMain.FMain.UpdateLog("Copying Sub-Depedent Mod Files to Empire At War Directory...")
                            MContentsCurrent = Modcontents.GetEnumerator
                            Dim OptCopyFolder As String
                            While MContentsCurrent.MoveNext
                                OptCopyFolder = Path.GetDirectoryName(MContentsCurrent.Current)
                                ' Overwrite is True, so option files replace the base files copied
                                ' moments earlier wherever the names match.
                                File.Copy(MContentsCurrent.Current, EAWFullPath & OptCopyFolder.Substring(OptCopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(MContentsCurrent.Current), True)
                                frmMain.FMain.prgsBar.PerformStep()
                                Console.WriteLine(EAWFullPath & OptCopyFolder.Substring(OptCopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(MContentsCurrent.Current))
                                Console.WriteLine("File Copied!")
                                frmMain.FMain.UpdateLog(EAWFullPath & OptCopyFolder.Substring(OptCopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(MContentsCurrent.Current) & " - Copy Sucessfull!")
                            End While
                        Else
                            ' Here the chosen option has no Data folder. Base files already copied
                            ' stay in place and ModsActive stays True; only the lists and the
                            ' progress bar are reset before exiting.
                            Console.WriteLine("DATA Dosn't Exist 2")
                            frmMain.FMain.UpdateLog("Sub-Depednet Mod Option Selected Skipped! Not A vaild Mod Option/Directory Dosn't exist!")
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
                            frmMain.FMain.prgsBar.Value = 0
                            Exit Sub

                        End If
                    Else
                        frmMain.FMain.UpdateLog("Sub-Depedent Mod Option is an Empty Placeholder! Skipping...")
                    End If
                End If
                ' This success path covers the base pass, followed by the option pass or a skipped
                ' placeholder. All shared lists, including the option lists, are emptied and
                ' trimmed, and the progress bar is reset.
                frmMain.FMain.UpdateLog(ModsName.Item(ModIndex) & " - Sub-Dependent Sucessfully Activated!")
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
                frmMain.FMain.prgsBar.Value = 0
            Else
                Console.WriteLine("DATA Dosn't Exist")
                frmMain.FMain.UpdateLog(ModsName.Item(ModIndex) & " - Doesn't Have a Data Directory, Checking For Mod Options...")
                ' Without a Data folder, only a picked option can supply files. When the mod has
                ' no options, nothing is copied and the mod is marked inactive again.
                If ModHasOpts = True Then
                    modfiles.Clear()
                    Modfolders.Clear()
                    Modcontents.Clear()
                    modfiles.TrimToSize()
                    Modfolders.TrimToSize()
                    Modcontents.TrimToSize()
                    frmMain.FMain.UpdateLog("Proceeding to Activate Sub-Dependent Mod Option Selected By User....")
                    ' As in the Data branch, the pick indexes ModOptFolder and is recorded in
                    ' ModsActiveOpt before the folder is checked.
                    Dim ModPickPath As String = ModOptFolder.Item(ModOptPickNum)
                    ModsActiveOpt.Item(ModIndex) = ModOptPickNum
                    If ModPickPath <> "N/A" Then
                        Console.WriteLine(ModPath & ModPickPath & "Data")
                        Console.WriteLine(System.IO.Directory.Exists(ModPath & ModPickPath & "Data").ToString)
                        ' Without a base Data folder, the option's Data folder is the only source
                        ' of files, so its absence below ends the activation as a failure.
                        If System.IO.Directory.Exists(ModPath & ModPickPath & "Data") Then
                            Modfolders.Add(ModPath & ModPickPath & "Data")
                            Dim MfolderArrayC As String
                            For Each MfolderArrayC In Directory.GetDirectories(ModPath & ModPickPath & "Data\")
                                Modfolders.Add(MfolderArrayC)
                                frmMain.FMain.UpdateLog(MfolderArrayC.Substring(MfolderArrayC.LastIndexOf("Data")) & " - Directory Found!")
                            Next
                            GetDirectories()
                            frmMain.FMain.prgsBar.PerformStep()
                            Dim mfoldera As System.Collections.IEnumerator = Modfolders.GetEnumerator
                            While mfoldera.MoveNext
                                Console.WriteLine(mfoldera.Current)
                                Dim MfileArray As String
                                For Each MfileArray In Directory.GetFiles(mfoldera.Current & "\")
                                    Modcontents.Add(MfileArray)
                                    frmMain.FMain.UpdateLog(Path.GetFileName(MfileArray) & " - File Found!")
                                Next
                            End While
                            frmMain.FMain.prgsBar.PerformStep()
                            Dim mContentsCurrent As System.Collections.IEnumerator = Modcontents.GetEnumerator
                            While mContentsCurrent.MoveNext
                                Console.WriteLine(mContentsCurrent.Current)
                            End While
                            mfoldera = Modfolders.GetEnumerator
                            While mfoldera.MoveNext
                                Dim BackupDirCheck As String = mfoldera.Current
                                Console.WriteLine(BackupDirCheck)
                                Dim BackupDirCheckChopA As Integer = BackupDirCheck.LastIndexOf("Data")
                                If System.IO.Directory.Exists(EAWFullPath & BackupDirCheck.Substring(BackupDirCheckChopA) & "\") = False Then
                                    Directory.CreateDirectory(EAWFullPath & BackupDirCheck.Substring(BackupDirCheckChopA) & "\")
                                End If
                            End While
                            ' The backup check here has no base-Data test, because no base files
                            ' were copied in this branch.
                            If OtherModsActive = False Then
                                frmMain.FMain.UpdateLog("Proceeding with Backup Operation....")
                                mfoldera = Modfolders.GetEnumerator
                                While mfoldera.MoveNext
                                    Dim MContentsCurrentSec As System.Collections.IEnumerator = Directory.GetFiles(mfoldera.Current & "\").GetEnumerator
                                    Dim BackupModDirCheck As String = mfoldera.Current
                                    Dim BackupModDirCheckChopA As Integer = BackupModDirCheck.LastIndexOf("Data")
                                    While MContentsCurrentSec.MoveNext
                                        Console.WriteLine(EAWFullPath & BackupModDirCheck.Substring(BackupModDirCheckChopA) & "\")
                                        If System.IO.File.Exists(EAWFullPath & BackupModDirCheck.Substring(BackupModDirCheckChopA) & "\" & Path.GetFileName(MContentsCurrentSec.Current)) = True Then
                                            Console.WriteLine("File Exists!")
                                            If System.IO.File.Exists(EAWFullPath & BackupModDirCheck.Substring(BackupModDirCheckChopA) & "\" & Path.GetFileName(MContentsCurrentSec.Current) & ".eawmm") = True Then
                                                Console.WriteLine("Backup Exists, no need for another!!")
                                            Else
                                                Console.WriteLine("No Backup exists, so make it one!!!")
                                                Rename(EAWFullPath & BackupModDirCheck.Substring(BackupModDirCheckChopA) & "\" & Path.GetFileName(MContentsCurrentSec.Current), EAWFullPath & BackupModDirCheck.Substring(BackupModDirCheckChopA) & "\" & Path.GetFileName(MContentsCurrentSec.Current) & ".eawmm")
                                                frmMain.FMain.UpdateLog(Path.GetFileName(MContentsCurrentSec.Current) & ".eawmm - Backup Created!")
                                            End If
                                        Else
                                            Console.WriteLine("File Dosn't Exist!")
                                        End If
                                    End While
                                    frmMain.FMain.prgsBar.PerformStep()
                                End While
                            End If
                            frmMain.FMain.UpdateLog("Copying Sub-Dependent Mod Files to Empire At War Directory...")
                            mContentsCurrent = Modcontents.GetEnumerator
                            Dim CopyFolder As String
                            While mContentsCurrent.MoveNext
                                CopyFolder = Path.GetDirectoryName(mContentsCurrent.Current)
                                ' Files are mapped and copied exactly as in the base pass, with
                                ' overwrite set to True.
                                File.Copy(mContentsCurrent.Current, EAWFullPath & CopyFolder.Substring(CopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(mContentsCurrent.Current), True)
                                frmMain.FMain.prgsBar.PerformStep()
                                Console.WriteLine(EAWFullPath & CopyFolder.Substring(CopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(mContentsCurrent.Current))
                                Console.WriteLine("File Copied!")
                                frmMain.FMain.UpdateLog(EAWFullPath & CopyFolder.Substring(CopyFolder.LastIndexOf("Data")) & "\" & Path.GetFileName(mContentsCurrent.Current) & " - Copy Sucessfull!")
                            End While
                            ' Success cleanup mirrors the end of the Data branch.
                            frmMain.FMain.UpdateLog(ModsName.Item(ModIndex) & " - Sub-Dependent Sucessfully Activated!")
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
                            frmMain.FMain.prgsBar.Value = 0
                        Else
                            Console.WriteLine("DATA Dosn't Exist 2")
                            frmMain.FMain.UpdateLog("Sub-Depedent Mod Option Selected Skipped! Not A vaild Mod Option/Directory Dosn't exist!")
                            frmMain.FMain.UpdateLog("Sub-Depedent Mod Activation Failed! Mod Skipped!")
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
                            ' Nothing was copied, so the mod is marked inactive again after the
                            ' lists are cleared.
                            ModsActive.Item(ModIndex) = False
                            frmMain.FMain.prgsBar.Value = 0
                        End If
                    Else
                        frmMain.FMain.UpdateLog("Sub-Depedent Mod Option is an Empty Placeholder! Skipping...")
                        frmMain.FMain.UpdateLog("Sub-Depedent Mod Activation Failed! Mod Skipped!")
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
                        ' A placeholder option leaves this mod with nothing to copy, so it is also
                        ' marked inactive.
                        ModsActive.Item(ModIndex) = False
                        frmMain.FMain.prgsBar.Value = 0
                    End If
                Else
                    ' No Data folder and no options: nothing is copied. The shared lists are not
                    ' cleared on this path, only ModsActive is reset.
                    frmMain.FMain.UpdateLog("Sub-Depedent Mod Activation Failed! Mod Skipped!")
                    ModsActive.Item(ModIndex) = False
                End If
            End If
        End If
    End Sub

End Class
