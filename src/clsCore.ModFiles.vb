' Keeps a mod list, held in seven parallel ArrayLists that share one index per mod, in step with
' the .mod files on disk, and reads tagged fields out of those files. ModCheck builds each mod's
' path from its category and sub-category folders. It hands files that still exist to ModCheck2
' and drops the entries of missing ones from every list. ModCheck2 reads the [VERSION] tag, sorts
' it through CheckModVersion, and writes the name and game version back into the lists at that
' mod's index. ModInfo copies one mod's display fields into the shared CurrMod fields, and MoveMod
' and movesubcata relocate mod files and folders.
Imports System.IO
Imports System.Windows.Forms

Partial Public Class clsCore

    'Mod Info Checker to see if mod info is correct, and up to date
    Sub ModCheck()
        ' Missing files are gathered here and removed only after the scan, because removing
        ' entries from ModsFileName while the For Each below is walking it would make the
        ' ArrayList enumerator throw.
        Dim MissingMods As New ArrayList
        ' Every lookup for F goes through ModsFileName.IndexOf(F), so if a file name appears
        ' twice, all reads and writes land on its first occurrence.
        For Each F In ModsFileName
            System.Console.WriteLine(F)
            ' A category of "N/A" means the .mod sits directly in the mods folder; ModCheck2 is
            ' then passed "none", the marker it tests for that case.
            If ModsCata(ModsFileName.IndexOf(F)) = "N/A" Then
                If File.Exists(appDir + "\mods\" + F) Then
                    System.Console.WriteLine(".mod still exists!")
                    ModCheck2(F, "none")
                Else
                    MissingMods.Add(F)
                End If
            Else
                If ModsinSubCata(ModsFileName.IndexOf(F)) = "N/A" Then
                    ' The category name is turned into a folder through CataNames and CataFolders,
                    ' which share indexes. Nothing adds a separator between the pieces, so each
                    ' folder string must carry its own slashes.
                    System.Console.WriteLine(appDir + "\mods" + CataFolders(CataNames.IndexOf(ModsCata(ModsFileName.IndexOf(F)))))
                    ' Path here is appDir + "\mods" + category folder + F, with no sub-category
                    ' folder.
                    If File.Exists(appDir + "\mods" + CataFolders(CataNames.IndexOf(ModsCata(ModsFileName.IndexOf(F)))) + F) Then
                        System.Console.WriteLine(".mod still exists!")
                        ModCheck2(F, CataFolders(CataNames.IndexOf(ModsCata(ModsFileName.IndexOf(F)))))
                    Else
                        MissingMods.Add(F)
                    End If
                Else
                    ' A sub-category folder lives inside its category folder, so the two folder
                    ' strings are joined in that order before the file name.
                    If File.Exists(appDir + "\mods" + CataFolders(CataNames.IndexOf(ModsCata(ModsFileName.IndexOf(F)))) + CataFolders(CataNames.IndexOf(ModsinSubCata(ModsFileName.IndexOf(F)))) + F) Then
                        System.Console.WriteLine(".mod still exists!")
                        ' ModCheck2 puts the category folder in front of the sub-category folder.
                        ModCheck2(F, CataFolders(CataNames.IndexOf(ModsinSubCata(ModsFileName.IndexOf(F)))))
                    Else
                        MissingMods.Add(F)
                    End If
                End If


            End If
        Next
        ' RemoveThem is a Double holding an IndexOf result and is converted back to an integer
        ' index by each RemoveAt call.
        Dim RemoveThem As Double
        System.Console.WriteLine("Delete This:")
        For Each F In MissingMods
            System.Console.WriteLine(F)
            ' The index is looked up again for each missing file because every removal shifts the
            ' later entries down by one, so indexes taken before this loop would go stale.
            RemoveThem = ModsFileName.IndexOf(F)
            ' The same index must be removed from all seven parallel lists; leaving one out would
            ' pair every later mod with another mod's data.
            ModsFileName.RemoveAt(RemoveThem)
            ModsName.RemoveAt(RemoveThem)
            ModsActive.RemoveAt(RemoveThem)
            ModsCata.RemoveAt(RemoveThem)
            ModsinSubCata.RemoveAt(RemoveThem)
            ModsActiveOpt.RemoveAt(RemoveThem)
            ModsEAWVer.RemoveAt(RemoveThem)
            ' TrimToSize only releases spare capacity; counts and indexes are unchanged.
            ModsFileName.TrimToSize()
            ModsName.TrimToSize()
            ModsActive.TrimToSize()
            ModsCata.TrimToSize()
            ModsinSubCata.TrimToSize()
            ModsActiveOpt.TrimToSize()
            frmMain.FMain.UpdateLog(F + " no longer exists! Deleted from eawmm.cfg!")
        Next
        System.Console.WriteLine("------------")
    End Sub
    'Second Mod Checker
    Sub ModCheck2(ByVal file, ByVal catdir)

        ' catdir is "none" for a mod in the mods root. Otherwise it is a folder string placed
        ' directly after "\mods", as in ModCheck.
        If catdir = "none" Then
            'The file
            Dim FileStrm As New FileStream(appDir + "\mods\" + file, FileMode.Open, FileAccess.Read)
            Dim InfoReader As New StreamReader(FileStrm)
            InfoReader.BaseStream.Seek(0, SeekOrigin.Begin)
            Dim WholeFile As String = InfoReader.ReadToEnd()
            'The Index of the start of the version
            Dim strLoc As Double = WholeFile.IndexOf("[VERSION]")
            ' "[VERSION]" is 9 characters, so adding 11 also skips the line break after it. For
            ' "[VERSION]\r\n1.0B\r\n[/VERSION]" the start is 11.
            strLoc = strLoc + 11
            System.Console.WriteLine(strLoc.ToString)
            Dim endLoc As Double = WholeFile.IndexOf("[/VERSION]")
            ' Subtracting 2 drops the line break before the closing tag. In the example the
            ' closing tag is at 17, so the end is 15, and Substring(11, 4) gives "1.0B".
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            ' If either tag is missing, IndexOf returns -1, which makes the start 10 and the end
            ' -3, and Substring then throws ArgumentOutOfRangeException.
            Dim TagValue As String = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(TagValue)
            ' For a version string CheckModVersion does not list, no Return runs and the result is
            ' Nothing, so no case below matches and the mod's entries are left as they were.
            Select Case CheckModVersion(TagValue)
                Case "Current"
                    'The Index of the start of the EAWVer
                    strLoc = WholeFile.IndexOf("[EAWVERS]")
                    ' "[EAWVERS]" is 9 characters, plus the 2 line-break characters.
                    strLoc = strLoc + 11
                    System.Console.WriteLine(strLoc.ToString)
                    endLoc = WholeFile.IndexOf("[/EAWVERS]")
                    endLoc = endLoc - 2
                    System.Console.WriteLine(endLoc.ToString)
                    TagValue = WholeFile.Substring(strLoc, endLoc - strLoc)
                    System.Console.WriteLine(TagValue)
                    ' Results are written back into the parallel lists at the index of this file
                    ' name, so the list entries must already exist.
                    ModsEAWVer(ModsFileName.IndexOf(file)) = TagValue
                    'The Index of the start of the name
                    strLoc = WholeFile.IndexOf("[NAME]")
                    ' "[NAME]" is 6 characters, plus the 2 line-break characters.
                    strLoc = strLoc + 8
                    System.Console.WriteLine(strLoc.ToString)
                    endLoc = WholeFile.IndexOf("[/NAME]")
                    endLoc = endLoc - 2
                    System.Console.WriteLine(endLoc.ToString)
                    TagValue = WholeFile.Substring(strLoc, endLoc - strLoc)
                    System.Console.WriteLine(TagValue)
                    ModsName(ModsFileName.IndexOf(file)) = TagValue
                    frmMain.FMain.UpdateLog(file + " file loaded sucessfully!")
                Case "Old Version"
                    ' Versions classed as "Old Version" get the fixed game-version value "DEMO"
                    ' instead of reading an [EAWVERS] tag.
                    ModsEAWVer(ModsFileName.IndexOf(file)) = "DEMO"
                    'The Index of the start of the name
                    strLoc = WholeFile.IndexOf("[NAME]")
                    strLoc = strLoc + 8
                    System.Console.WriteLine(strLoc.ToString)
                    endLoc = WholeFile.IndexOf("[/NAME]")
                    endLoc = endLoc - 2
                    System.Console.WriteLine(endLoc.ToString)
                    TagValue = WholeFile.Substring(strLoc, endLoc - strLoc)
                    System.Console.WriteLine(TagValue)
                    ModsName(ModsFileName.IndexOf(file)) = TagValue
                    frmMain.FMain.UpdateLog(file + " file loaded sucessfully!")
                Case "Out Of Date"
                    ' Out-of-date mods keep their list entry, but their name is set to "N/A" and
                    ' their game version is not touched.
                    ModsName(ModsFileName.IndexOf(file)) = "N/A"
                    frmMain.FMain.UpdateLog(file + " file ignored! Mod file is out of date!")
            End Select
            ' The reader is closed before its stream, so that both are released once the tags have
            ' been read.
            InfoReader.Close()
            FileStrm.Close()
        Else
            System.Console.WriteLine(catdir)
            ' ModCheck passes only the sub-category folder for sub-category mods, so the category
            ' folder is put in front of it here to rebuild the full folder path.
            If ModsinSubCata(ModsFileName.IndexOf(file)) <> "N/A" Then
                catdir = CataFolders(CataNames.IndexOf(ModsCata(ModsFileName.IndexOf(file)))) + catdir
            End If
            ' The file is opened at appDir + "\mods" + catdir + file. catdir is either just the
            ' category folder or the category folder followed by the sub-category folder.
            System.Console.WriteLine(catdir)
            'The file
            Dim FileStrm As New FileStream(appDir + "\mods" + catdir + file, FileMode.Open, FileAccess.Read)
            Dim InfoReader As New StreamReader(FileStrm)
            InfoReader.BaseStream.Seek(0, SeekOrigin.Begin)
            Dim WholeFile As String = InfoReader.ReadToEnd()
            'The Index of the start of the version
            Dim strLoc As Double = WholeFile.IndexOf("[VERSION]")
            strLoc = strLoc + 11
            System.Console.WriteLine(strLoc.ToString)
            Dim endLoc As Double = WholeFile.IndexOf("[/VERSION]")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            Dim TagValue As String = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(TagValue)
            ' The same tag offsets and version cases apply as in the root-folder branch above.
            ' Only the file's location differs.
            Select Case CheckModVersion(TagValue)
                Case "Current"
                    'The Index of the start of the EAWVer
                    strLoc = WholeFile.IndexOf("[EAWVERS]")
                    strLoc = strLoc + 11
                    System.Console.WriteLine(strLoc.ToString)
                    endLoc = WholeFile.IndexOf("[/EAWVERS]")
                    endLoc = endLoc - 2
                    System.Console.WriteLine(endLoc.ToString)
                    TagValue = WholeFile.Substring(strLoc, endLoc - strLoc)
                    System.Console.WriteLine(TagValue)
                    ModsEAWVer(ModsFileName.IndexOf(file)) = TagValue
                    'The Index of the start of the name
                    strLoc = WholeFile.IndexOf("[NAME]")
                    strLoc = strLoc + 8
                    System.Console.WriteLine(strLoc.ToString)
                    endLoc = WholeFile.IndexOf("[/NAME]")
                    endLoc = endLoc - 2
                    System.Console.WriteLine(endLoc.ToString)
                    TagValue = WholeFile.Substring(strLoc, endLoc - strLoc)
                    System.Console.WriteLine(TagValue)
                    ModsName(ModsFileName.IndexOf(file)) = TagValue
                    frmMain.FMain.UpdateLog(file + " file loaded sucessfully!")
                Case "Old Version"
                    ModsEAWVer(ModsFileName.IndexOf(file)) = "DEMO"
                    'The Index of the start of the name
                    strLoc = WholeFile.IndexOf("[NAME]")
                    strLoc = strLoc + 8
                    System.Console.WriteLine(strLoc.ToString)
                    endLoc = WholeFile.IndexOf("[/NAME]")
                    endLoc = endLoc - 2
                    System.Console.WriteLine(endLoc.ToString)
                    TagValue = WholeFile.Substring(strLoc, endLoc - strLoc)
                    System.Console.WriteLine(TagValue)
                    ModsName(ModsFileName.IndexOf(file)) = TagValue
                    frmMain.FMain.UpdateLog(file + " file loaded sucessfully!")
                Case "Out Of Date"
                    ModsName(ModsFileName.IndexOf(file)) = "N/A"
                    frmMain.FMain.UpdateLog(file + " file ignored! Mod file is out of date!")
            End Select


            InfoReader.Close()
            FileStrm.Close()
        End If


    End Sub
    'Retrieve Mod Info
    Sub ModInfo(ByVal file, ByVal catdir)
        ' Here the root-folder marker is "N/A", not the "none" that ModCheck2 expects, so callers
        ' must pass the right marker to each method.
        If catdir = "N/A" Then
            'The file
            Dim FileStrm As New FileStream(appDir + "\mods\" + file, FileMode.Open, FileAccess.Read)
            Dim InfoReader As New StreamReader(FileStrm)
            InfoReader.BaseStream.Seek(0, SeekOrigin.Begin)
            Dim WholeFile As String = InfoReader.ReadToEnd()
            'The Index of the start of the info
            Dim strLoc As Double = WholeFile.IndexOf("[PATH]")
            ' "[PATH]" is 6 characters, plus the 2 line-break characters, following the same tag
            ' layout ModCheck2 reads.
            strLoc = strLoc + 8
            System.Console.WriteLine(strLoc.ToString)
            Dim endLoc As Double = WholeFile.IndexOf("[/PATH]")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            Dim modinfo As String = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            ' The CurrMod fields are shared and overwritten on every call, so they always describe
            ' the mod read last.
            CurrModPath = modinfo
            'The Index of the start of the authors
            strLoc = WholeFile.IndexOf("[AUTHOR]")
            ' "[AUTHOR]" is 8 characters, plus 2.
            strLoc = strLoc + 10
            System.Console.WriteLine(strLoc.ToString)
            endLoc = WholeFile.IndexOf("[/AUTHOR]")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            modinfo = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            CurrModAuthors = modinfo
            'The Index of the start of the url
            strLoc = WholeFile.IndexOf("[URL]")
            ' "[URL]" is 5 characters, plus 2.
            strLoc = strLoc + 7
            System.Console.WriteLine(strLoc.ToString)
            endLoc = WholeFile.IndexOf("[/URL]")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            modinfo = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            CurrModURL = modinfo
            'The Index of the start of the fourm url
            strLoc = WholeFile.IndexOf("[FORUM]")
            ' "[FORUM]" is 7 characters, plus 2.
            strLoc = strLoc + 9
            System.Console.WriteLine(strLoc.ToString)
            endLoc = WholeFile.IndexOf("[/FORUM]")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            modinfo = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            CurrModFourm = modinfo
            'The Index of the start of the mod info
            strLoc = WholeFile.IndexOf("[INFO]")
            ' "[INFO]" is 6 characters, plus 2.
            strLoc = strLoc + 8
            System.Console.WriteLine(strLoc.ToString)
            endLoc = WholeFile.IndexOf("[/INFO]")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            modinfo = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            CurrModInfo = modinfo
            'The Index of the start of the subcategory dependency
            strLoc = WholeFile.IndexOf("[SUBCATDEPENDT]")
            ' "[SUBCATDEPENDT]" is 15 characters, plus 2. The closing marker below is searched
            ' exactly as spelled there, so the file must contain that same text.
            strLoc = strLoc + 17
            System.Console.WriteLine(strLoc.ToString)
            endLoc = WholeFile.IndexOf("[/SUBCATDEPENDT}")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            modinfo = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            CurrModDepend = modinfo

            ' A missing tag in any section throws from Substring before this point is reached, so
            ' the sections must all be present.
            InfoReader.Close()
            FileStrm.Close()
        Else
            'The file
            Dim FileStrm As New FileStream(appDir + "\mods" + catdir + file, FileMode.Open, FileAccess.Read)
            Dim InfoReader As New StreamReader(FileStrm)
            InfoReader.BaseStream.Seek(0, SeekOrigin.Begin)
            Dim WholeFile As String = InfoReader.ReadToEnd()
            'The Index of the start of the info
            Dim strLoc As Double = WholeFile.IndexOf("[PATH]")
            ' This branch uses the same offsets as the root-folder branch; catdir is appended
            ' directly after "\mods" with no separator added.
            strLoc = strLoc + 8
            System.Console.WriteLine(strLoc.ToString)
            Dim endLoc As Double = WholeFile.IndexOf("[/PATH]")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            Dim modinfo As String = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            CurrModPath = modinfo
            'The Index of the start of the authors
            strLoc = WholeFile.IndexOf("[AUTHOR]")
            strLoc = strLoc + 10
            System.Console.WriteLine(strLoc.ToString)
            endLoc = WholeFile.IndexOf("[/AUTHOR]")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            modinfo = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            CurrModAuthors = modinfo
            'The Index of the start of the url
            strLoc = WholeFile.IndexOf("[URL]")
            strLoc = strLoc + 7
            System.Console.WriteLine(strLoc.ToString)
            endLoc = WholeFile.IndexOf("[/URL]")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            modinfo = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            CurrModURL = modinfo
            'The Index of the start of the fourm url
            strLoc = WholeFile.IndexOf("[FORUM]")
            strLoc = strLoc + 9
            System.Console.WriteLine(strLoc.ToString)
            endLoc = WholeFile.IndexOf("[/FORUM]")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            modinfo = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            CurrModFourm = modinfo
            'The Index of the start of the mod info
            strLoc = WholeFile.IndexOf("[INFO]")
            strLoc = strLoc + 8
            System.Console.WriteLine(strLoc.ToString)
            endLoc = WholeFile.IndexOf("[/INFO]")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            modinfo = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            CurrModInfo = modinfo
            'The Index of the start of the subcategory dependency
            strLoc = WholeFile.IndexOf("[SUBCATDEPENDT]")
            strLoc = strLoc + 17
            System.Console.WriteLine(strLoc.ToString)
            endLoc = WholeFile.IndexOf("[/SUBCATDEPENDT}")
            endLoc = endLoc - 2
            System.Console.WriteLine(endLoc.ToString)
            'Loads The Current Mod Info
            modinfo = WholeFile.Substring(strLoc, endLoc - strLoc)
            System.Console.WriteLine(modinfo)
            CurrModDepend = modinfo

            InfoReader.Close()
            FileStrm.Close()
        End If

    End Sub
    'Lets you Move Files from 1 Dir to Another
    Sub MoveMod(ByVal filename, ByVal dirname, ByVal pathcurr, ByVal pathdest)
        ' Paths are joined by plain concatenation, so pathcurr and pathdest must end with a
        ' separator. The file is moved before the directory, so if the directory move throws, the
        ' file is already at its new location.
        File.Move(pathcurr + filename, pathdest + filename)
        Directory.Move(pathcurr + dirname, pathdest + dirname)
    End Sub
    'Moves a Subcaterogy Inside A Primary Catagory.
    Sub movesubcata(ByVal dirname, ByVal pathcurr, ByVal pathdest)
        ' The whole sub-category directory and its contents move under pathdest, and both paths
        ' must again end with a separator.
        Directory.Move(pathcurr + dirname, pathdest + dirname)
    End Sub
    'Check's a Mod Version Number, if it needs to be updated, if it can use the old hook method, or if it can use the new method.
    Function CheckModVersion(ByVal version)
        ' Only the five version strings listed here are recognised. "1.0A" and "1.5A" give "Out Of
        ' Date", "2.0A" and "2.5A" give "Old Version", and "1.0B" gives "Current". Any other
        ' string falls through to the empty Else and returns Nothing.
        If version = "1.0A" Then
            System.Console.WriteLine("Version number is not, ok can not be used.")
            Return ("Out Of Date")
        ElseIf version = "1.5A" Then
            System.Console.WriteLine("Version number is not, ok can not be used.")
            Return ("Out Of Date")
        ElseIf version = "2.0A" Then
            System.Console.WriteLine("Version number is ok, can be used.")
            Return ("Old Version")
        ElseIf version = "2.5A" Then
            System.Console.WriteLine("Version number is ok, can be used.")
            Return ("Old Version")
        ElseIf version = "1.0B" Then
            System.Console.WriteLine("Version number is ok, can be used.")
            Return ("Current")
        Else

        End If


    End Function

End Class
