' Removes an activated mod's files from the game's GameData folder and, when no other mod is still
' active, renames the ".eawmm" backups back to their original names. It also records a picked mod
' option and activates the dependent mod that a mod's sub-category names. DeactiveMod builds the
' mod's folder from its category and sub-category and picks the full or demo game path. It then
' walks the mod's Data tree, and afterwards the folder of its selected option, using the shared
' lists Modfolders and Modcontents. Each pass deletes the game copies before restoring backups,
' and each normal exit clears the shared lists and CurrModPath; the per-mod tables ModsName,
' ModsActive, ModsCata, ModsinSubCata, ModsEAWVer and ModsActiveOpt are all read by the same mod
' index.
Imports System.IO
Imports System.XML
Imports System.Xml.XPath
Imports System.DirectoryServices

Partial Public Class clsCore

    ''' <summary>
    ''' Stores the position of the named option within ModOpts in ModOptPickNum; a name that is not
    ''' in the list gives IndexOf's -1.
    ''' </summary>
    Public Sub PickedModOpt(ByVal ModOptName)
        ModOptPickNum = ModOpts.IndexOf(ModOptName)
    End Sub

    ''' <summary>
    ''' modselected is a mod index into the per-mod tables. There are four outcomes: a missing mod
    ''' folder exits before anything changes; a Data folder is cleaned and then the selected option
    ''' is handled; with no Data folder only the option folder is cleaned; with no Data folder and
    ''' no usable option the mod is marked active again and nothing is deleted.
    ''' </summary>
    Public Sub DeactiveMod(ByVal modselected)
        Dim ModIndex As Double = modselected
        ' ModPos advances in step with the enumerator, so position n of ModsActive is paired with
        ' ModsName(n).
        Dim ListEnum As IEnumerator = ModsActive.GetEnumerator
        Dim ActiveMods As String = ""
        Dim ModPos As Double = 0
        Dim ActiveCount As Double = 0
        While ListEnum.MoveNext
            If ListEnum.Current = True Then
                ActiveCount = ActiveCount + 1
                ActiveMods = ActiveMods + vbCrLf + ModsName(ModPos)
            End If
            ModPos = ModPos + 1
        End While
        Console.WriteLine(ActiveCount.ToString)
        ' ModsActive(ModIndex) is not cleared until after this count, so an active chosen mod
        ' counts itself. A count of 1 means it is the only one; with two active mods the count is
        ' 2 and OtherModsActive becomes True, which later stops backups from being restored.
        If ActiveCount > 1 Then
            OtherModsActive = True
        Else
            OtherModsActive = False
        End If
        ' CheckModOptions runs before the path is built. The lines below treat CurrModPath as a
        ' folder relative to the mods root.
        CheckModOptions(ModIndex)
        ' For a mod with no category the path is the mods root plus CurrModPath. For example,
        ' appDir "C:\App" and CurrModPath "MyMod\" give "C:\App\mods\MyMod\".
        If ModsCata(ModIndex) = "N/A" Then
            CurrModPath = appDir & "\mods\" & CurrModPath
        Else
            If ModsinSubCata(ModIndex) = "N/A" Then
                ' No separator is added after "\mods", so each CataFolders entry must supply its
                ' own backslashes. For example, "\Maps\" and "MyMod\" give
                ' "C:\App\mods\Maps\MyMod\". The sub-category form on the next branch appends a
                ' second CataFolders entry in the same way.
                CurrModPath = appDir + "\mods" + CataFolders(CataNames.IndexOf(ModsCata(ModIndex))) + CurrModPath
            Else
                CurrModPath = appDir + "\mods" + CataFolders(CataNames.IndexOf(ModsCata(ModIndex))) + CataFolders(CataNames.IndexOf(ModsinSubCata(ModIndex))) + CurrModPath
            End If
        End If
        Console.WriteLine(CurrModPath)
        ' This exit happens before ModsActive or the shared lists are touched, so the mod's state
        ' is unchanged.
        If Not System.IO.Directory.Exists(CurrModPath) Then
            frmMain.FMain.UpdateLog("!!!ERROR!!! - Activaing Mod Failed! Mod Directory Not Found! - See Error Window!")
            ErrHandler.Errorhandle("Path Does Not Exist", 65, 16, True)
            Exit Sub
        Else
            ' The mod's game version decides which install receives the changes: "DEMO" uses
            ' EAWDPath, and any other value uses EAWPath.
            If ModsEAWVer(ModIndex) = "DEMO" Then
                EAWFullPath = EAWDPath
                formatDir()
                Console.WriteLine(EAWFullPath)
                ' Every game path below is EAWFullPath followed by "Data\...", so it must end in
                ' "GameData\". For example, "D:\EAW\" becomes "D:\EAW\GameData\".
                If Not EAWFullPath.EndsWith("\GameData\") Then
                    EAWFullPath = EAWFullPath & "GameData\"
                    Console.WriteLine(EAWFullPath)
                End If
            Else
                EAWFullPath = EAWPath
                formatDir()
                Console.WriteLine(EAWFullPath)
                If Not EAWFullPath.EndsWith("\GameData\") Then
                    EAWFullPath = EAWFullPath & "GameData\"
                    Console.WriteLine(EAWFullPath)
                End If
            End If
            ' The mod is marked inactive before any file work. The failure exits in the no-Data
            ' branch set it back to True.
            ModsActive(ModIndex) = False
            Dim ContentsEnum As IEnumerator
            Dim files As IEnumerator
            Dim contents As IEnumerator
            Dim restor As IEnumerator
            Dim RestoreFolder As String
            Dim DeleteFolder As String
            Dim curmodopt As String
            Dim direct As String
            Dim modf As String
            ' CurrModPath must end with a backslash here, because "Data\" is appended directly.
            If Directory.Exists(CurrModPath & "Data\") Then
                frmMain.FMain.UpdateLog(ModsName(ModIndex) + " - Has a Data Directory, Proceeding with De-activation...")
                ' Modfolders receives the Data root and its direct subfolders. GetDirectories is
                ' then called while these entries are in the shared list.
                Modfolders.Add(CurrModPath & "Data")
                For Each direct In System.IO.Directory.GetDirectories(CurrModPath & "Data\")
                    Modfolders.Add(direct)
                    frmMain.FMain.UpdateLog(direct.Substring(direct.LastIndexOf("Data")) & " - Directory Found!")
                Next
                GetDirectories()
                frmMain.FMain.prgsBar.PerformStep()
                ' Modcontents is filled only for the log and console. The delete and restore loops
                ' below list each folder's files again.
                ListEnum = Modfolders.GetEnumerator()
                While ListEnum.MoveNext
                    System.Console.WriteLine(ListEnum.Current)
                    For Each modf In System.IO.Directory.GetFiles(ListEnum.Current + "\")
                        Modcontents.Add(modf)
                        frmMain.FMain.UpdateLog(System.IO.Path.GetFileName(modf) & " - File Found!")
                    Next
                End While
                frmMain.FMain.prgsBar.PerformStep()
                ContentsEnum = Modcontents.GetEnumerator()
                While ContentsEnum.MoveNext
                    System.Console.WriteLine(ContentsEnum.Current)
                End While
                ' Every folder is paired with its own files, so a game file is deleted only from
                ' the mapped folder that the mod's file of that name came from.
                ListEnum = Modfolders.GetEnumerator
                ' Each game path keeps the part of the mod folder from its last "Data" onward. For
                ' example, folder "C:\App\mods\MyMod\Data\Art\Textures" with EAWFullPath
                ' "D:\EAW\GameData\" maps file "a.tga" to
                ' "D:\EAW\GameData\Data\Art\Textures\a.tga".
                While ListEnum.MoveNext
                    contents = System.IO.Directory.GetFiles(ListEnum.Current + "\").GetEnumerator
                    DeleteFolder = ListEnum.Current
                    While contents.MoveNext
                        System.Console.WriteLine(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\")
                        ' Only game files that exist are deleted; a missing one just writes a
                        ' console line. The progress bar steps once for every mod file either way.
                        If File.Exists(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(contents.Current)) Then
                            System.Console.WriteLine("File Exists! DELETE IT!")
                            System.IO.File.Delete(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(contents.Current))
                            frmMain.FMain.UpdateLog(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(contents.Current) & " - File Deleted Sucesfully!")
                        Else
                            System.Console.WriteLine("File Dosn't Exist!")
                        End If
                        frmMain.FMain.prgsBar.PerformStep()
                    End While
                End While
                ' Backups are put back only when no other mod is active, so files that another
                ' active mod may rely on are not overwritten by the originals. Deletion runs first
                ' so the original name is free for the rename.
                If OtherModsActive = False Then
                    ListEnum = Modfolders.GetEnumerator
                    While ListEnum.MoveNext
                        files = System.IO.Directory.GetFiles(ListEnum.Current + "\").GetEnumerator
                        RestoreFolder = ListEnum.Current
                        While files.MoveNext
                            System.Console.WriteLine(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\")
                            ' The backup is the game file's name plus ".eawmm". For example,
                            ' "Data\Art\Textures\a.tga.eawmm" is renamed by the Visual Basic
                            ' Rename function back to "a.tga".
                            If File.Exists(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(files.Current) & ".eawmm") Then
                                System.Console.WriteLine("Backup Exists!!")
                                Rename(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(files.Current) & ".eawmm", EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(files.Current))
                                frmMain.FMain.UpdateLog(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(files.Current) & " - Backup Restored!")
                            Else
                                System.Console.WriteLine("No Backup Exists!!")
                            End If
                        End While
                    End While
                End If
                ' The shared folder lists are emptied so that the option's folders are not mixed
                ' with the Data folders already processed. ModOpts and ModOptFolder are kept
                ' because the option lookup below reads ModOptFolder.
                If ModHasOpts = True Then
                    modfiles.Clear()
                    Modfolders.Clear()
                    Modcontents.Clear()
                    modfiles.TrimToSize()
                    Modfolders.TrimToSize()
                    Modcontents.TrimToSize()
                    frmMain.FMain.UpdateLog("Proceeding to De-activate Mod Option Selected By User....")
                    ' The stored option number for this mod indexes ModOptFolder. It is read first
                    ' and then reset to -1, so the mod has no active option afterwards, even if
                    ' the steps below fail.
                    curmodopt = ModOptFolder(ModsActiveOpt(ModIndex))
                    Console.WriteLine(ModsActiveOpt(ModIndex).ToString)
                    ModsActiveOpt(ModIndex) = -1
                    ' "N/A" marks an empty placeholder option. Nothing is deleted for it, and
                    ' control continues to the common success cleanup.
                    If curmodopt <> "N/A" Then
                        ' curmodopt is joined to CurrModPath and "Data" with no separators added, so
                        ' it must end with one.
                        If Directory.Exists(CurrModPath & curmodopt & "Data") Then
                            ' The option's Data tree is processed exactly like the mod's own Data
                            ' tree above, with the same delete-then-restore order.
                            Modfolders.Add(CurrModPath & curmodopt & "Data")
                            For Each direct In System.IO.Directory.GetDirectories(CurrModPath & curmodopt & "Data\")
                                Modfolders.Add(direct)
                                frmMain.FMain.UpdateLog(direct.Substring(direct.LastIndexOf("Data")) & " - Directory Found!")
                            Next
                            GetDirectories()
                            frmMain.FMain.prgsBar.PerformStep()
                            ListEnum = Modfolders.GetEnumerator()
                            While ListEnum.MoveNext
                                System.Console.WriteLine(ListEnum.Current)
                                For Each modf In System.IO.Directory.GetFiles(ListEnum.Current + "\")
                                    Modcontents.Add(modf)
                                    frmMain.FMain.UpdateLog(System.IO.Path.GetFileName(modf) & " - File Found!")
                                Next
                            End While
                            frmMain.FMain.prgsBar.PerformStep()
                            ContentsEnum = Modcontents.GetEnumerator()
                            While ContentsEnum.MoveNext
                                System.Console.WriteLine(ContentsEnum.Current)
                            End While
                            ListEnum = Modfolders.GetEnumerator
                            While ListEnum.MoveNext
                                contents = System.IO.Directory.GetFiles(ListEnum.Current + "\").GetEnumerator
                                DeleteFolder = ListEnum.Current
                                While contents.MoveNext
                                    System.Console.WriteLine(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\")
                                    If File.Exists(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(contents.Current)) Then
                                        System.Console.WriteLine("File Exists! DELETE IT!")
                                        System.IO.File.Delete(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(contents.Current))
                                        frmMain.FMain.UpdateLog(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(contents.Current) & " - File Deleted Sucesfully!")
                                    Else
                                        System.Console.WriteLine("File Dosn't Exist!")
                                    End If
                                    frmMain.FMain.prgsBar.PerformStep()
                                End While
                            End While
                            ' The same rule applies: an option's backups are restored only when no
                            ' other mod is active.
                            If OtherModsActive = False Then
                                ListEnum = Modfolders.GetEnumerator
                                While ListEnum.MoveNext
                                    restor = System.IO.Directory.GetFiles(ListEnum.Current + "\").GetEnumerator
                                    RestoreFolder = ListEnum.Current
                                    While restor.MoveNext
                                        System.Console.WriteLine(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\")
                                        If File.Exists(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(restor.Current) & ".eawmm") Then
                                            System.Console.WriteLine("Backup Exists!!")
                                            Rename(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(restor.Current) & ".eawmm", EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(restor.Current))
                                            frmMain.FMain.UpdateLog(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(restor.Current) & " - Backup Restored!")
                                        Else
                                            System.Console.WriteLine("No Backup Exists!!")
                                        End If
                                    End While
                                End While
                            End If
                        Else
                            ' In this branch the mod's own Data files have already been removed.
                            ' The mod therefore stays inactive and progress is set to 100, but no
                            ' success line is logged.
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
                            CurrModPath = ""
                            frmMain.FMain.prgsBar.Value = 100
                            Exit Sub
                        End If
                    Else
                        frmMain.FMain.UpdateLog("Mod Option is an Empty Placeholder! Skipping...")
                    End If
                End If
                ' This is the common end for the Data branch. It runs after a processed option, a
                ' placeholder option or no option at all. All shared lists, including ModOpts and
                ' ModOptFolder, are emptied and CurrModPath is reset, so nothing from this mod
                ' carries into the next operation.
                frmMain.FMain.UpdateLog(ModsName(ModIndex) + " - Sucessfully De-activated!")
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
                CurrModPath = ""
                frmMain.FMain.prgsBar.Value = 100
            Else
                ' Without a Data folder, the selected option's folder is the only source of files
                ' to remove.
                frmMain.FMain.UpdateLog(ModsName(ModIndex) + " - Doesn't Have a Data Directory, Checking For Mod Options...")
                ' When the mod has no options either, nothing further runs. The mod stays marked
                ' inactive, and the shared lists and CurrModPath are not cleared on this path.
                If ModHasOpts = True Then
                    modfiles.Clear()
                    Modfolders.Clear()
                    Modcontents.Clear()
                    modfiles.TrimToSize()
                    Modfolders.TrimToSize()
                    Modcontents.TrimToSize()
                    frmMain.FMain.UpdateLog("Proceeding to De-activate Mod Option Selected By User....")
                    ' As in the Data branch, the option number is read and then reset to -1 before
                    ' the folder is checked.
                    curmodopt = ModOptFolder(ModsActiveOpt(ModIndex))
                    Console.WriteLine(ModsActiveOpt(ModIndex).ToString)
                    ModsActiveOpt(ModIndex) = -1
                    If curmodopt <> "N/A" Then
                        ' The option folder path is CurrModPath, the option's folder and "Data",
                        ' joined with no added separators.
                        If Directory.Exists(CurrModPath & curmodopt & "Data") Then
                            Modfolders.Add(CurrModPath & curmodopt & "Data")
                            For Each direct In System.IO.Directory.GetDirectories(CurrModPath & curmodopt & "Data\")
                                Modfolders.Add(direct)
                                frmMain.FMain.UpdateLog(direct.Substring(direct.LastIndexOf("Data")) & " - Directory Found!")
                            Next
                            GetDirectories()
                            frmMain.FMain.prgsBar.PerformStep()
                            ListEnum = Modfolders.GetEnumerator()
                            While ListEnum.MoveNext
                                System.Console.WriteLine(ListEnum.Current)
                                For Each modf In System.IO.Directory.GetFiles(ListEnum.Current + "\")
                                    Modcontents.Add(modf)
                                    frmMain.FMain.UpdateLog(System.IO.Path.GetFileName(modf) & " - File Found!")
                                Next
                            End While
                            frmMain.FMain.prgsBar.PerformStep()
                            ContentsEnum = Modcontents.GetEnumerator()
                            While ContentsEnum.MoveNext
                                System.Console.WriteLine(ContentsEnum.Current)
                            End While
                            ListEnum = Modfolders.GetEnumerator
                            While ListEnum.MoveNext
                                contents = System.IO.Directory.GetFiles(ListEnum.Current + "\").GetEnumerator
                                DeleteFolder = ListEnum.Current
                                While contents.MoveNext
                                    System.Console.WriteLine(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\")
                                    If File.Exists(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(contents.Current)) Then
                                        System.Console.WriteLine("File Exists! DELETE IT!")
                                        System.IO.File.Delete(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(contents.Current))
                                        frmMain.FMain.UpdateLog(EAWFullPath & DeleteFolder.Substring(DeleteFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(contents.Current) & " - File Deleted Sucesfully!")
                                    Else
                                        System.Console.WriteLine("File Dosn't Exist!")
                                    End If
                                    frmMain.FMain.prgsBar.PerformStep()
                                End While
                            End While
                            If OtherModsActive = False Then
                                ListEnum = Modfolders.GetEnumerator
                                While ListEnum.MoveNext
                                    restor = System.IO.Directory.GetFiles(ListEnum.Current + "\").GetEnumerator
                                    RestoreFolder = ListEnum.Current
                                    While restor.MoveNext
                                        System.Console.WriteLine(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\")
                                        If File.Exists(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(restor.Current) & ".eawmm") Then
                                            System.Console.WriteLine("Backup Exists!!")
                                            Rename(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(restor.Current) & ".eawmm", EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(restor.Current))
                                            frmMain.FMain.UpdateLog(EAWFullPath & RestoreFolder.Substring(RestoreFolder.LastIndexOf("Data")) & "\" & System.IO.Path.GetFileName(restor.Current) & " - Backup Restored!")
                                        Else
                                            System.Console.WriteLine("No Backup Exists!!")
                                        End If
                                    End While
                                End While
                            End If
                            ' Success is reported only after the option's files have been
                            ' processed, because this branch has nothing else to remove.
                            frmMain.FMain.UpdateLog(ModsName(ModIndex) + " - Sucessfully De-activated!")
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
                            CurrModPath = ""
                            frmMain.FMain.prgsBar.Value = 100
                        Else
                            ' Nothing has been deleted at this point, so the mod is marked active
                            ' again and progress goes back to 0. The cleared lists and the reset
                            ' CurrModPath still leave no shared state behind.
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
                            CurrModPath = ""
                            ModsActive(ModIndex) = True
                            frmMain.FMain.prgsBar.Value = 0
                            Exit Sub
                        End If
                    Else
                        ' A placeholder option counts as a failure here because a mod with no Data
                        ' folder has nothing else to remove.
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
                        CurrModPath = ""
                        ModsActive(ModIndex) = True
                        frmMain.FMain.prgsBar.Value = 0
                        Exit Sub
                    End If
                Else
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks whether the mod's sub-category names a dependent mod and activates that mod through
    ''' ActivateModDepend. The method returns without doing anything when the mod has no category,
    ''' no sub-category or no dependent set, or when the dependent mod is already active.
    ''' </summary>
    Public Sub CheckModDepend(ByVal ModNumb)
        Dim ResultStor As Double
        If ModsCata(ModNumb) = "N/A" Then
            System.Console.WriteLine("Not in a catagory!")
            Exit Sub
        Else
            If ModsinSubCata(ModNumb) = "N/A" Then
                System.Console.WriteLine("Not in a sub-catagory!")
                Exit Sub
            End If
            ' CataSubDepend is read by the same index as CataNames, and sub-category names are
            ' looked up in the same CataNames list as category names.
            If CataSubDepend(CataNames.IndexOf(ModsinSubCata(ModNumb))) = "N/A" Then
                System.Console.WriteLine("Sub-catagory does not have a dependent set!")
                Exit Sub
            End If
            ' ResultStor holds the sub-category's index so the dependent mod's name can be read
            ' again below.
            ResultStor = CataNames.IndexOf(ModsinSubCata(ModNumb))
            ' The dependent mod is stored by name and resolved to a mod index through
            ' ModsName.IndexOf, which then indexes ModsActive and ModsEAWVer.
            If ModsActive(ModsName.IndexOf(CataSubDepend(ResultStor))) = True Then
                System.Console.WriteLine("Sub-Depdendent Mod Is already active!")
                Exit Sub
            Else
                ' The dependent mod is activated only when its EAW version equals this mod's. For
                ' example, a "DEMO" mod whose dependent is a full-game mod only gets a console
                ' line, and nothing is activated.
                If ModsEAWVer(ModsName.IndexOf(CataSubDepend(ResultStor))) = ModsEAWVer(ModNumb) Then
                    ActivateModDepend(ModsName.IndexOf(CataSubDepend(ResultStor)))
                    Exit Sub
                Else
                    System.Console.WriteLine("Sub-Depdendent Mod for same EAW Version!")
                    Exit Sub
                End If
            End If
        End If
    End Sub
End Class
