Imports System.IO
Partial Public Class clsCore

#Region "Check_ModOptions"

    ''' <summary>
    ''' Options 0 and 1 must both parse completely, or the section is rejected and ModHasOpts is set
    ''' to False. After that point there are two outcomes. If a third line exists but does not start
    ''' with "2", the whole section is still rejected. From option 3 on, the first line that breaks
    ''' the pattern just ends the list, and the load is logged as successful. At most ten options, 0
    ''' to 9, are read. This method only appends to ModOpts and ModOptFolder and never clears them.
    ''' </summary>
    Public Sub CheckModOptions(ByVal Modnumb)
        ' checks if mods have options, if they do then mod options
        ' info is loaded

        Dim cut As Double
        ' header and cut are Doubles, but they are passed to Substring, Remove and IndexOf, which
        ' take Integers, so each use converts implicitly. They only ever hold whole character
        ' offsets.
        Dim header As Double
        ' chunc holds only the text between the section tags. Every offset after the first line is
        ' measured from the start of chunc.
        Dim chunc As String
        ' WholeFile receives the whole decoded file in one read. Both tag positions are indices
        ' into it, and once chunc has been cut out of it, no later step in this branch reads
        ' WholeFile again.
        Dim WholeFile As String

        ' A mod whose category is "N/A" sits directly in the mods folder. Other mods resolve their
        ' folder through the category lists in the Else branch. Both branches then parse the file
        ' identically.
        If ModsCata(Modnumb) = "N/A" Then
            ' The uncategorised path supplies its own backslashes on both sides of "mods".
            ' Example: a file name of "a.mod" gives appDir followed by "\mods\a.mod".
            Dim strModFileName As String = appDir & "\mods\" & ModsFileName(Modnumb)
            ' FileMode.Open requires the file to exist. The reader and stream are closed by hand
            ' before every Exit Sub and at the end of the branch, so any new exit path must close
            ' both as well.
            Dim efs As New FileStream(strModFileName, FileMode.Open, FileAccess.Read)


            ' No encoding is passed to the reader, so StreamReader decodes the bytes as UTF-8
            ' unless a byte order mark names another encoding. Every offset computed below
            ' therefore counts decoded characters, not bytes in the file.
            Dim er As New StreamReader(efs)

            ' Reading starts at the first byte, so the single ReadToEnd call below leaves the
            ' complete file text in WholeFile.
            er.BaseStream.Seek(0, SeekOrigin.Begin)
            ' The whole file is read into one string, so the tag searches and all later offsets
            ' are plain string indices.
            WholeFile = er.ReadToEnd()
            ' Only the first "[OPTIONS]" is used. The search is case-sensitive, so a tag in other
            ' casing counts as absent.
            header = WholeFile.IndexOf("[OPTIONS]")
            ' IndexOf gives -1 only when the tag is missing. Any other result, including 0 for a
            ' file that begins with the tag, enters the parsing path.
            If header <> -1 Then
                ' ModHasOpts is set before any checking. Every rejection path below sets it back
                ' to False.
                ModHasOpts = True
                ' The 11 skips the nine characters of "[OPTIONS]" plus the CRLF that follows it.
                ' Example: the tag at index 100 gives header 111, the first character of the
                ' option 0 line. The tag must be followed by exactly one CRLF, or every later
                ' offset is shifted.
                header = header + 11
                ' The Console.WriteLine calls in this method only trace offsets and extracted
                ' text; they do not affect what is parsed.
                Console.WriteLine(header.ToString)
                ' The closing tag is also taken at its first occurrence. It is expected to come
                ' after the opening tag with a CRLF in front of it.
                cut = WholeFile.IndexOf("[/OPTIONS]")
                ' Stepping back two characters drops the CRLF in front of "[/OPTIONS]", so chunc
                ' ends on the last character of the final folder line. Example: the closing tag at
                ' index 200 with header at 111 gives cut 198 and a chunc of 87 characters. The
                ' last line inside chunc therefore has no trailing CRLF, which is why later
                ' lookups fall back to searching for "}".
                cut = cut - 2
                ' A missing or too early closing tag, or a first line without its CRLF, rejects the
                ' section like the other parse failures.
                If cut < header OrElse Not WholeFile.Substring(header, cut - header).Contains(vbCrLf) Then
                    ' Every rejection in this method logs this same text. The log therefore shows
                    ' that the section was skipped, but not which check refused it.
                    frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                    ' No option has been appended yet on this path, so clearing the flag is the
                    ' only change to shared state that this rejection has to make.
                    ModHasOpts = False
                    er.Close()
                    efs.Close()
                    Exit Sub
                End If
                ' chunc starts at the option 0 line and stops before the CRLF that precedes the
                ' closing tag. The running example used below is the 36-character chunc made of "0
                ' = Alpha", CRLF, "{Alpha}", CRLF, "1 = Beta", CRLF, "{Beta}". Its lines start at
                ' offsets 0, 11, 20 and 30.
                chunc = WholeFile.Substring(header, cut - header)
                ' For the running example this prints the four option lines, and the last one,
                ' "{Beta}", has no line break after it.
                Console.WriteLine(chunc)
                ' The first option line must end with a CRLF inside the section. Every +2 step in
                ' this parser assumes two-character CRLF line breaks, so files with bare LF breaks
                ' are not read.
                Dim Line As String = chunc.Substring(0, chunc.IndexOf(vbCrLf))
                ' The guard above required a CRLF in exactly this text, so IndexOf cannot return
                ' -1 here and Substring never gets a negative length. In the running example the
                ' CRLF sits at offset 9, so Line is the nine characters "0 = Alpha". A line with
                ' leading spaces, such as " 0 = Alpha", fails the "0" test below, because
                ' StartsWith compares from the very first character.
                Console.WriteLine(Line)
                ' The section must begin with option 0; any other first line rejects it.
                If Line.StartsWith("0") Then
                    ' From here header is an offset inside chunc, not inside the whole file. The
                    ' next line starts after this line's length plus its two-character CRLF.
                    ' Example: a 9-character first line puts the next line at offset 11.
                    header = Line.Length + 2
                    ' header1 holds the same offset as an Int32 for the start-index argument of
                    ' IndexOf. It is reassigned every time header advances, so the two stay equal.
                    Dim header1 As Int32 = header

                    ' The name starts two characters after the last "=", which skips the "=" and
                    ' one separator character. Example: in "0 = Alpha" the "=" is at index 2, so
                    ' the name starts at index 4 and is "Alpha". A name containing its own "=" is
                    ' cut at its last "=". With no "=" at all, LastIndexOf gives -1 and only the
                    ' first character is dropped.
                    Line = Line.Substring(Line.LastIndexOf("=") + 2)
                    ' A name line that ends at its "=", such as "0 =", gives a start index of 4 on
                    ' a 3-character string, so the Substring above throws, and no Try encloses
                    ' that call. With one space after the "=", as in "0 = ", the start index
                    ' equals the length and the name appended is empty.
                    Console.WriteLine(Line)
                    ' Options 0 and 1 add their names before their folder lines are checked.
                    ' Options 2 and later add them only after the check.
                    ModOpts.Add(Line)
                    ' For the running example this prints 11, where the "{Alpha}" folder line
                    ' begins.
                    Console.WriteLine(header.ToString)

                    ' For options 2 to 9 the folder line is read into file2, so Line still holds
                    ' the option name when it is added after the folder check.
                    Dim file2 As String
                    ' String.IndexOf throws ArgumentOutOfRangeException when the start index lies
                    ' beyond the end of chunc. That happens when the previous line was the last
                    ' one, so the Catch treats it like a missing line break.
                    Try
                        ' Starting at header1, the search finds the CRLF that closes option 0's
                        ' folder line. In the running example it starts at 11 and returns 18, so
                        ' the folder line occupies offsets 11 to 17.
                        cut = chunc.IndexOf(vbCrLf, header1)
                    Catch ex As Exception
                        ' The section ended right after option 0's name line, which is before a
                        ' second option could appear, so the section is rejected.
                        frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                        ' Option 0's name is already in ModOpts from the Add above. It stays there
                        ' after this rejection, with no folder appended beside it.
                        ModHasOpts = False
                        er.Close()
                        efs.Close()
                        Exit Sub
                    End Try
                    ' For the running example this prints 18.
                    Console.WriteLine(cut.ToString)
                    ' Option 0's folder line must be followed by a CRLF because option 1 still has
                    ' to come after it. There is no "}" fallback at this stage.
                    If cut = -1 Then
                        frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                        ' When this branch is taken, ModOpts has gained option 0's name in this
                        ' call while ModOptFolder has gained nothing.
                        ModHasOpts = False
                        er.Close()
                        efs.Close()
                        Exit Sub
                    End If
                    ' The folder line is taken up to, but not including, its CRLF.
                    Line = chunc.Substring(header, cut - header)
                    ' For the running example the slice starts at 11 and runs for 18 - 11 = 7
                    ' characters, so this prints "{Alpha}".
                    Console.WriteLine(Line)
                    ' A folder line must start with "{". The brace is stripped, and a trailing "}"
                    ' is removed if present.
                    If Line.StartsWith("{") Then
                        ' Moves past the folder line and its CRLF to the start of the next option
                        ' line.
                        header = header + Line.Length + 2
                        ' The advance just above gives 11 + 7 + 2 = 20 in the running example,
                        ' which is the first character of "1 = Beta". It uses the untrimmed folder
                        ' line, so it has to come before the brace is stripped. Measuring the
                        ' trimmed "Alpha" instead would give 18, the CRLF itself, and the next
                        ' line read would be empty.
                        header1 = header

                        ' Substring(1) drops the "{" that was just tested, which turns "{Alpha}"
                        ' into "Alpha}". A line that is only "{" becomes the empty string here.
                        Line = Line.Substring(1)
                        ' For the running example this prints "Alpha}".
                        Console.WriteLine(Line)
                        ' The closing brace is optional; without it the rest of the line is kept
                        ' as the folder text.
                        If Line.EndsWith("}") Then
                            Dim end1 As Double = Line.Length
                            ' end1 - 1 is the index of the last character, so only the trailing
                            ' "}" is removed. Example: "{Alpha}" becomes "Alpha}" after
                            ' Substring(1), which has length 6, so Remove(5, 1) leaves "Alpha".
                            Line = Line.Remove(end1 - 1, 1)
                            ' A trailing "}" followed by spaces, as in "{Alpha} ", is not removed,
                            ' because EndsWith tests the very last character. That folder keeps
                            ' "Alpha} ". A line "{}" ends as the empty string, and the empty
                            ' string is what gets appended.
                            Console.WriteLine(Line)
                        End If
                        ' Each folder is appended directly after its name, so ModOpts and
                        ' ModOptFolder grow in step.
                        ModOptFolder.Add(Line)
                        ' For the running example this prints 20.
                        Console.WriteLine(header.ToString)
                        Try
                            ' This search looks for the CRLF that ends option 1's name line.
                            ' Starting from 20 in the running example, it returns 28.
                            cut = chunc.IndexOf(vbCrLf, header1)
                        Catch ex As Exception
                            ' Running past the end of chunc here means option 1 never appears,
                            ' which rejects the section.
                            frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                            ' After this rejection the lists keep option 0's name and folder from
                            ' this call. Only the flag is reset.
                            ModHasOpts = False
                            er.Close()
                            efs.Close()
                            Exit Sub
                        End Try
                        ' For the running example this prints 28.
                        Console.WriteLine(cut.ToString)
                        ' Option 0's folder line was the last line, so there is no option 1 and
                        ' the section is rejected.
                        If cut = -1 Then
                            ' This exit means option 0's folder line ends with a CRLF but no later
                            ' line break exists. Any text after it is a single unterminated line,
                            ' which cannot be a complete option 1.
                            frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                            ModHasOpts = False
                            er.Close()
                            efs.Close()
                            Exit Sub
                        End If
                        ' From header 20 to cut 28, this yields the eight characters "1 = Beta".
                        Line = chunc.Substring(header, cut - header)
                        ' For the running example this prints "1 = Beta".
                        Console.WriteLine(Line)
                        ' Option 1 is mandatory. Only the first character is compared against "1".
                        If Line.StartsWith("1") Then
                            ' The running example moves header to 20 + 8 + 2 = 30, the start of
                            ' "{Beta}".
                            header = header + Line.Length + 2
                            header1 = header

                            ' The same "=" rule as for option 0 applies: the name starts two
                            ' characters after the last "=".
                            Line = Line.Substring(Line.LastIndexOf("=") + 2)
                            ' For the running example this prints "Beta", the part after "= ".
                            Console.WriteLine(Line)
                            ' From this Add until option 1's folder is appended, ModOpts holds one
                            ' more entry from this call than ModOptFolder. Every rejection in
                            ' between leaves the lists that way.
                            ModOpts.Add(Line)
                            ' For the running example this prints 30.
                            Console.WriteLine(header.ToString)
                            Try
                                ' In the running example "{Beta}" is the last line, so this search
                                ' from 30 finds no CRLF. It returns -1, which leads into the "}"
                                ' fallback below.
                                cut = chunc.IndexOf(vbCrLf, header1)
                            Catch ex As Exception
                                frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                                ' At this exit, this call has appended two names but only one
                                ' folder.
                                ModHasOpts = False
                                er.Close()
                                efs.Close()
                                Exit Sub
                            End Try
                            ' For the running example this prints -1.
                            Console.WriteLine(cut.ToString)
                            ' From option 1's folder line onward, a line may be the last one in
                            ' chunc and have no trailing CRLF. In that case the closing "}" marks
                            ' where the line ends.
                            If cut = -1 Then
                                ' The search starts at the beginning of this folder line, so it
                                ' finds the folder's own closing brace. The substring below stops
                                ' just before that brace, so EndsWith("}") is false and nothing
                                ' more is removed. Example: a final line "{Beta}" starting at
                                ' offset 40 gives cut 45 and Line "{Beta", which becomes "Beta".
                                cut = chunc.IndexOf("}", header1)
                                ' For the running example this prints 35, the index of the brace
                                ' in "{Beta}".
                                Console.WriteLine(cut.ToString)

                            End If
                            ' Neither a CRLF nor a "}" follows the start of option 1's folder
                            ' line, so the second option is incomplete and the section is
                            ' rejected.
                            If cut = -1 Then
                                frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                                ' This rejection leaves two names and one folder from this call in
                                ' the lists. It is reached when the last line contains no "}" at
                                ' all, for example a final "{Beta" without its closing brace.
                                ModHasOpts = False
                                er.Close()
                                efs.Close()
                                Exit Sub
                            End If
                            ' With cut at 35, this takes the five characters "{Beta" starting at
                            ' offset 30. When the CRLF search succeeded instead, the slice is the
                            ' whole line, exactly as for option 0's folder.
                            Line = chunc.Substring(header, cut - header)
                            ' For the running example this prints "{Beta".
                            Console.WriteLine(Line)
                            ' Option 1's folder line must also start with "{". This is the last
                            ' check that can reject the section apart from the option 2 digit
                            ' check.
                            If Line.StartsWith("{") Then
                                ' The running example gives 30 + 5 + 2 = 37. Only the brace at 35
                                ' actually follows "{Beta", so this step overshoots the
                                ' 36-character chunc by one.
                                header = header + Line.Length + 2
                                header1 = header

                                Line = Line.Substring(1)
                                ' For the running example this prints "Beta", which is the folder
                                ' appended below.
                                Console.WriteLine(Line)
                                If Line.EndsWith("}") Then
                                    Dim end1 As Double = Line.Length
                                    Line = Line.Remove(end1 - 1, 1)
                                    Console.WriteLine(Line)
                                End If
                                ' With this folder added, options 0 and 1 are both loaded.
                                ModOptFolder.Add(Line)
                                ' For the running example this prints 37.
                                Console.WriteLine(header.ToString)
                                ' Options 0 and 1 are now loaded, so the section counts as valid.
                                ' From here, running past the end of chunc means the list is
                                ' complete. The Catch therefore logs success and leaves ModHasOpts
                                ' True.
                                Try
                                    ' In the running example header1 is 37 while chunc has only 36
                                    ' characters, so IndexOf throws and the Catch below ends the
                                    ' list with two options. If the last folder line has text
                                    ' after its "}", such as "{Beta} x", header1 stays inside
                                    ' chunc. The search then returns -1, and the success exit
                                    ' after the Catch is taken instead.
                                    cut = chunc.IndexOf(vbCrLf, header1)
                                Catch ex As Exception
                                    ' ModHasOpts keeps the True value set at the start, and the
                                    ' call has appended two names and two folders.
                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                    er.Close()
                                    efs.Close()
                                    Exit Sub
                                End Try
                                ' The running example never reaches this line, because the search
                                ' above threw.
                                Console.WriteLine(cut.ToString)
                                ' No line follows option 1's folder, so the list holds exactly two
                                ' options.
                                If cut = -1 Then
                                    ' This exit is also taken when chunc ends in a CRLF directly
                                    ' after option 1's folder line. In that case header1 equals
                                    ' chunc's length, and IndexOf returns -1 there rather than
                                    ' throwing.
                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                    er.Close()
                                    efs.Close()
                                    Exit Sub
                                End If
                                ' In an extended example, chunc continues after "{Beta}" with
                                ' CRLF, "2 = Gamma", CRLF and "{Gamma}", 56 characters in all. The
                                ' search at option 1's folder finds the CRLF at 36, header moves
                                ' to 38, the search above returns 47, and this slice is "2 =
                                ' Gamma".
                                Line = chunc.Substring(header, cut - header)
                                Console.WriteLine(Line)
                                ' If chunc continues past option 1's folder line, the next line
                                ' must be option 2. Only the first character is compared, so any
                                ' line starting with "2" passes.
                                If Line.StartsWith("2") Then
                                    ' In the extended example header becomes 38 + 9 + 2 = 49,
                                    ' where "{Gamma}" begins.
                                    header = header + Line.Length + 2
                                    header1 = header

                                    ' Line keeps option 2's name until its folder line is
                                    ' confirmed.
                                    Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                    ' In the extended example this prints "Gamma". Nothing for
                                    ' option 2 has been appended yet.
                                    Console.WriteLine(Line)
                                    Console.WriteLine(header.ToString)
                                    Try
                                        ' In the extended example no CRLF follows offset 49, so
                                        ' this search returns -1 and the fallback below finds the
                                        ' brace at 55.
                                        cut = chunc.IndexOf(vbCrLf, header1)
                                    Catch ex As Exception
                                        ' Option 2's name was the last line, so it is dropped
                                        ' without ever being added, and the two lists stay paired.
                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                        ' ModHasOpts stays True on this exit, and the lists hold
                                        ' the two options appended earlier in this call.
                                        er.Close()
                                        efs.Close()
                                        Exit Sub
                                    End Try
                                    ' For the extended example this prints -1.
                                    Console.WriteLine(cut.ToString)
                                    If cut = -1 Then
                                        ' Unlike the same fallback at option 1, a miss here does
                                        ' not reject the section. It only ends the list.
                                        cut = chunc.IndexOf("}", header1)
                                        ' For the extended example this prints 55.
                                        Console.WriteLine(cut.ToString)

                                    End If
                                    ' Option 2's name has neither a CRLF nor a "}" after it, so it
                                    ' is dropped and two options remain.
                                    If cut = -1 Then
                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                        er.Close()
                                        efs.Close()
                                        Exit Sub
                                    End If
                                    ' For the extended example this takes the six characters
                                    ' "{Gamma", starting at offset 49.
                                    file2 = chunc.Substring(header, cut - header)
                                    Console.WriteLine(file2)
                                    ' The name is appended only once its folder line is confirmed
                                    ' to start with "{". From option 2 on, a name without a folder
                                    ' never enters ModOpts, and the two lists grow in step.
                                    If file2.StartsWith("{") Then
                                        ' The name and its folder are appended together.
                                        ModOpts.Add(Line)
                                        ' In the extended example header becomes 49 + 6 + 2 = 57.
                                        ' That is one past its 56 characters, just as option 1's
                                        ' fallback overshot in the shorter example.
                                        header = header + file2.Length + 2
                                        header1 = header

                                        file2 = file2.Substring(1)
                                        ' For the extended example this prints "Gamma".
                                        Console.WriteLine(file2)
                                        If file2.EndsWith("}") Then
                                            Dim end1 As Double = file2.Length
                                            file2 = file2.Remove(end1 - 1, 1)
                                            Console.WriteLine(file2)
                                        End If
                                        ' With this Add the call has appended three names and
                                        ' three folders, in matching order.
                                        ModOptFolder.Add(file2)
                                        Console.WriteLine(header.ToString)
                                        Try
                                            ' In the extended example the start index 57 exceeds
                                            ' chunc's length, so this search throws and the Catch
                                            ' below ends the list at three options.
                                            cut = chunc.IndexOf(vbCrLf, header1)
                                        Catch ex As Exception
                                            ' Three names and three folders from this call remain,
                                            ' and ModHasOpts stays True.
                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                            er.Close()
                                            efs.Close()
                                            Exit Sub
                                        End Try
                                        Console.WriteLine(cut.ToString)
                                        ' The search found no line break after option 2's folder,
                                        ' so there is no complete option 3 name line. Any leftover
                                        ' text is ignored, and three options remain.
                                        If cut = -1 Then
                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                            er.Close()
                                            efs.Close()
                                            Exit Sub
                                        End If
                                        ' This slice is the line after option 2's folder. Each
                                        ' option name line needs a CRLF after it, because the
                                        ' slice ends at the CRLF found just above and name lines
                                        ' have no "}" fallback.
                                        Line = chunc.Substring(header, cut - header)
                                        Console.WriteLine(Line)
                                        ' Options 3 to 9 repeat the pattern used for option 2. The
                                        ' name line must start with the next digit, and the folder
                                        ' line must start with "{". The name is added only
                                        ' together with its folder. Any mismatch from here on ends
                                        ' the list and is still reported as a success.
                                        If Line.StartsWith("3") Then
                                            ' From here each level advances header past the name
                                            ' line and its CRLF, exactly as option 2 did. All
                                            ' offsets count from the start of chunc, so they only
                                            ' grow.
                                            header = header + Line.Length + 2
                                            header1 = header

                                            Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                            ' Option 3's name is held in Line and is appended only
                                            ' after its folder line passes the "{" test.
                                            Console.WriteLine(Line)
                                            Console.WriteLine(header.ToString)
                                            Try
                                                ' From option 3 on, a -1 from this search means the
                                                ' folder line is the last line in chunc. The "}"
                                                ' fallback below then decides where that line ends.
                                                cut = chunc.IndexOf(vbCrLf, header1)
                                            Catch ex As Exception
                                                ' At this exit option 3's name is discarded, leaving
                                                ' three names and three folders from this call.
                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                er.Close()
                                                efs.Close()
                                                Exit Sub
                                            End Try
                                            Console.WriteLine(cut.ToString)
                                            If cut = -1 Then
                                                ' As at option 2, the brace search starts at the
                                                ' beginning of the folder line, so it finds that
                                                ' line's own closing "}".
                                                cut = chunc.IndexOf("}", header1)
                                                Console.WriteLine(cut.ToString)

                                            End If
                                            If cut = -1 Then
                                                ' Neither a brace nor a line break follows option
                                                ' 3's name, so the list stops at three options and
                                                ' ModHasOpts stays True.
                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                er.Close()
                                                efs.Close()
                                                Exit Sub
                                            End If
                                            ' file2 is option 3's folder line. It runs up to its
                                            ' CRLF, or, when it is the last line, up to its
                                            ' closing brace.
                                            file2 = chunc.Substring(header, cut - header)
                                            Console.WriteLine(file2)
                                            If file2.StartsWith("{") Then
                                                ' The name is appended here, after the "{" test.
                                                ' From option 2 onward, this keeps the number of
                                                ' entries this call adds to ModOpts equal to the
                                                ' number it adds to ModOptFolder at every exit.
                                                ModOpts.Add(Line)
                                                ' The advance uses file2 before its braces are
                                                ' stripped, for the same reason as at option 0: the
                                                ' trimmed length would fall short of the next line.
                                                header = header + file2.Length + 2
                                                header1 = header

                                                file2 = file2.Substring(1)
                                                Console.WriteLine(file2)
                                                If file2.EndsWith("}") Then
                                                    Dim end1 As Double = file2.Length
                                                    file2 = file2.Remove(end1 - 1, 1)
                                                    Console.WriteLine(file2)
                                                End If
                                                ' This call has now appended four names and four
                                                ' folders.
                                                ModOptFolder.Add(file2)
                                                Console.WriteLine(header.ToString)
                                                Try
                                                    ' When option 3's folder line was the last line and
                                                    ' ended with its "}", header1 now lies one past the
                                                    ' end of chunc. This search then throws, and the
                                                    ' Catch below ends the list.
                                                    cut = chunc.IndexOf(vbCrLf, header1)
                                                Catch ex As Exception
                                                    ' Four options from this call remain loaded, and
                                                    ' ModHasOpts stays True.
                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                    er.Close()
                                                    efs.Close()
                                                    Exit Sub
                                                End Try
                                                Console.WriteLine(cut.ToString)
                                                If cut = -1 Then
                                                    ' Option 3's folder line was the last line, or the
                                                    ' CRLF after it ends chunc, so four options are
                                                    ' loaded.
                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                    er.Close()
                                                    efs.Close()
                                                    Exit Sub
                                                End If
                                                ' This is the line after option 3's folder. The test
                                                ' below checks it for a leading "4".
                                                Line = chunc.Substring(header, cut - header)
                                                Console.WriteLine(Line)
                                                ' Each option line is checked only for its leading
                                                ' digit, so a line such as "45 = X" is accepted here
                                                ' as option 4, with the name "X".
                                                If Line.StartsWith("4") Then
                                                    header = header + Line.Length + 2
                                                    header1 = header

                                                    Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                    ' Option 4's name now sits in Line, waiting for its
                                                    ' folder check.
                                                    Console.WriteLine(Line)
                                                    Console.WriteLine(header.ToString)
                                                    Try
                                                        cut = chunc.IndexOf(vbCrLf, header1)
                                                    Catch ex As Exception
                                                        ' Option 4's name is dropped here, and the call
                                                        ' keeps four names and four folders.
                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                        er.Close()
                                                        efs.Close()
                                                        Exit Sub
                                                    End Try
                                                    Console.WriteLine(cut.ToString)
                                                    If cut = -1 Then
                                                        cut = chunc.IndexOf("}", header1)
                                                        Console.WriteLine(cut.ToString)

                                                    End If
                                                    If cut = -1 Then
                                                        ' The list ends at four options, and ModHasOpts
                                                        ' stays True.
                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                        er.Close()
                                                        efs.Close()
                                                        Exit Sub
                                                    End If
                                                    file2 = chunc.Substring(header, cut - header)
                                                    Console.WriteLine(file2)
                                                    If file2.StartsWith("{") Then
                                                        ' The fifth name is appended only now, together with
                                                        ' the folder line confirmed just above.
                                                        ModOpts.Add(Line)
                                                        header = header + file2.Length + 2
                                                        header1 = header

                                                        file2 = file2.Substring(1)
                                                        Console.WriteLine(file2)
                                                        If file2.EndsWith("}") Then
                                                            Dim end1 As Double = file2.Length
                                                            file2 = file2.Remove(end1 - 1, 1)
                                                            Console.WriteLine(file2)
                                                        End If
                                                        ' This call has now appended five names and five
                                                        ' folders.
                                                        ModOptFolder.Add(file2)
                                                        Console.WriteLine(header.ToString)
                                                        Try
                                                            cut = chunc.IndexOf(vbCrLf, header1)
                                                        Catch ex As Exception
                                                            ' Five options from this call remain, and the flag
                                                            ' stays True.
                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                            er.Close()
                                                            efs.Close()
                                                            Exit Sub
                                                        End Try
                                                        Console.WriteLine(cut.ToString)
                                                        If cut = -1 Then
                                                            ' No line break follows option 4's folder line, so
                                                            ' the list ends at five options.
                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                            er.Close()
                                                            efs.Close()
                                                            Exit Sub
                                                        End If
                                                        ' This is the line after option 4's folder. Only a
                                                        ' leading "5" continues the list.
                                                        Line = chunc.Substring(header, cut - header)
                                                        Console.WriteLine(Line)
                                                        ' A line that starts with a different digit, or with
                                                        ' anything else, is not read as an option. It ends
                                                        ' the list, and everything after it in chunc is
                                                        ' ignored.
                                                        If Line.StartsWith("5") Then
                                                            header = header + Line.Length + 2
                                                            header1 = header

                                                            Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                            ' Option 5's name is held here until its folder line
                                                            ' passes the "{" test.
                                                            Console.WriteLine(Line)
                                                            Console.WriteLine(header.ToString)
                                                            Try
                                                                cut = chunc.IndexOf(vbCrLf, header1)
                                                            Catch ex As Exception
                                                                ' Option 5's name is dropped, and this call keeps
                                                                ' five names and five folders.
                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                er.Close()
                                                                efs.Close()
                                                                Exit Sub
                                                            End Try
                                                            Console.WriteLine(cut.ToString)
                                                            If cut = -1 Then
                                                                cut = chunc.IndexOf("}", header1)
                                                                Console.WriteLine(cut.ToString)

                                                            End If
                                                            If cut = -1 Then
                                                                ' The list ends at five options, and ModHasOpts is
                                                                ' still True.
                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                er.Close()
                                                                efs.Close()
                                                                Exit Sub
                                                            End If
                                                            file2 = chunc.Substring(header, cut - header)
                                                            Console.WriteLine(file2)
                                                            If file2.StartsWith("{") Then
                                                                ' Option 5's name is appended alongside its
                                                                ' confirmed folder line, making six names.
                                                                ModOpts.Add(Line)
                                                                header = header + file2.Length + 2
                                                                header1 = header

                                                                file2 = file2.Substring(1)
                                                                Console.WriteLine(file2)
                                                                If file2.EndsWith("}") Then
                                                                    Dim end1 As Double = file2.Length
                                                                    file2 = file2.Remove(end1 - 1, 1)
                                                                    Console.WriteLine(file2)
                                                                End If
                                                                ' This call has now appended six names and six
                                                                ' folders.
                                                                ModOptFolder.Add(file2)
                                                                Console.WriteLine(header.ToString)
                                                                Try
                                                                    cut = chunc.IndexOf(vbCrLf, header1)
                                                                Catch ex As Exception
                                                                    ' Six options from this call remain at this exit.
                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                    er.Close()
                                                                    efs.Close()
                                                                    Exit Sub
                                                                End Try
                                                                Console.WriteLine(cut.ToString)
                                                                If cut = -1 Then
                                                                    ' No CRLF follows option 5's folder line, so six
                                                                    ' options are loaded.
                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                    er.Close()
                                                                    efs.Close()
                                                                    Exit Sub
                                                                End If
                                                                ' The line after option 5's folder comes next and is
                                                                ' tested for a leading "6".
                                                                Line = chunc.Substring(header, cut - header)
                                                                Console.WriteLine(Line)
                                                                If Line.StartsWith("6") Then
                                                                    header = header + Line.Length + 2
                                                                    header1 = header

                                                                    Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                                    ' Option 6, the seventh name, is held in Line until
                                                                    ' its folder is confirmed.
                                                                    Console.WriteLine(Line)
                                                                    Console.WriteLine(header.ToString)
                                                                    Try
                                                                        cut = chunc.IndexOf(vbCrLf, header1)
                                                                    Catch ex As Exception
                                                                        ' Option 6's name is dropped, and six names and six
                                                                        ' folders stay appended.
                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                        er.Close()
                                                                        efs.Close()
                                                                        Exit Sub
                                                                    End Try
                                                                    Console.WriteLine(cut.ToString)
                                                                    If cut = -1 Then
                                                                        cut = chunc.IndexOf("}", header1)
                                                                        Console.WriteLine(cut.ToString)

                                                                    End If
                                                                    If cut = -1 Then
                                                                        ' The list ends at six options, with ModHasOpts
                                                                        ' still True.
                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                        er.Close()
                                                                        efs.Close()
                                                                        Exit Sub
                                                                    End If
                                                                    file2 = chunc.Substring(header, cut - header)
                                                                    Console.WriteLine(file2)
                                                                    If file2.StartsWith("{") Then
                                                                        ' Option 6's name goes in now, making seven names
                                                                        ' from this call.
                                                                        ModOpts.Add(Line)
                                                                        header = header + file2.Length + 2
                                                                        header1 = header

                                                                        file2 = file2.Substring(1)
                                                                        Console.WriteLine(file2)
                                                                        If file2.EndsWith("}") Then
                                                                            Dim end1 As Double = file2.Length
                                                                            file2 = file2.Remove(end1 - 1, 1)
                                                                            Console.WriteLine(file2)
                                                                        End If
                                                                        ' This call has now appended seven names and seven
                                                                        ' folders.
                                                                        ModOptFolder.Add(file2)
                                                                        Console.WriteLine(header.ToString)
                                                                        Try
                                                                            cut = chunc.IndexOf(vbCrLf, header1)
                                                                        Catch ex As Exception
                                                                            ' Seven options from this call remain at this exit.
                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                            er.Close()
                                                                            efs.Close()
                                                                            Exit Sub
                                                                        End Try
                                                                        Console.WriteLine(cut.ToString)
                                                                        If cut = -1 Then
                                                                            ' No CRLF follows option 6's folder line, so seven
                                                                            ' options are loaded.
                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                            er.Close()
                                                                            efs.Close()
                                                                            Exit Sub
                                                                        End If
                                                                        ' This is the line after option 6's folder, tested
                                                                        ' below for a leading "7".
                                                                        Line = chunc.Substring(header, cut - header)
                                                                        Console.WriteLine(Line)
                                                                        If Line.StartsWith("7") Then
                                                                            header = header + Line.Length + 2
                                                                            header1 = header

                                                                            Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                                            ' Option 7's name waits in Line for its folder
                                                                            ' check.
                                                                            Console.WriteLine(Line)
                                                                            Console.WriteLine(header.ToString)
                                                                            Try
                                                                                cut = chunc.IndexOf(vbCrLf, header1)
                                                                            Catch ex As Exception
                                                                                ' Option 7's name is dropped, and seven names and
                                                                                ' seven folders remain.
                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                er.Close()
                                                                                efs.Close()
                                                                                Exit Sub
                                                                            End Try
                                                                            Console.WriteLine(cut.ToString)
                                                                            If cut = -1 Then
                                                                                cut = chunc.IndexOf("}", header1)
                                                                                Console.WriteLine(cut.ToString)

                                                                            End If
                                                                            If cut = -1 Then
                                                                                ' The list ends at seven options, and the flag stays
                                                                                ' True.
                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                er.Close()
                                                                                efs.Close()
                                                                                Exit Sub
                                                                            End If
                                                                            file2 = chunc.Substring(header, cut - header)
                                                                            Console.WriteLine(file2)
                                                                            If file2.StartsWith("{") Then
                                                                                ' Option 7's name is appended, which gives eight
                                                                                ' names from this call.
                                                                                ModOpts.Add(Line)
                                                                                header = header + file2.Length + 2
                                                                                header1 = header

                                                                                file2 = file2.Substring(1)
                                                                                Console.WriteLine(file2)
                                                                                If file2.EndsWith("}") Then
                                                                                    Dim end1 As Double = file2.Length
                                                                                    file2 = file2.Remove(end1 - 1, 1)
                                                                                    Console.WriteLine(file2)
                                                                                End If
                                                                                ' Eight names and eight folders have now been
                                                                                ' appended.
                                                                                ModOptFolder.Add(file2)
                                                                                Console.WriteLine(header.ToString)
                                                                                Try
                                                                                    cut = chunc.IndexOf(vbCrLf, header1)
                                                                                Catch ex As Exception
                                                                                    ' Eight options from this call remain at this exit.
                                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                    er.Close()
                                                                                    efs.Close()
                                                                                    Exit Sub
                                                                                End Try
                                                                                Console.WriteLine(cut.ToString)
                                                                                If cut = -1 Then
                                                                                    ' No CRLF follows option 7's folder line, so eight
                                                                                    ' options are loaded.
                                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                    er.Close()
                                                                                    efs.Close()
                                                                                    Exit Sub
                                                                                End If
                                                                                ' This is the line after option 7's folder, tested
                                                                                ' below for a leading "8".
                                                                                Line = chunc.Substring(header, cut - header)
                                                                                Console.WriteLine(Line)
                                                                                If Line.StartsWith("8") Then
                                                                                    header = header + Line.Length + 2
                                                                                    header1 = header

                                                                                    Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                                                    ' Option 8's name is held in Line until its folder
                                                                                    ' line is accepted.
                                                                                    Console.WriteLine(Line)
                                                                                    Console.WriteLine(header.ToString)
                                                                                    Try
                                                                                        cut = chunc.IndexOf(vbCrLf, header1)
                                                                                    Catch ex As Exception
                                                                                        ' Option 8's name is dropped, and eight names and
                                                                                        ' eight folders remain.
                                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                        er.Close()
                                                                                        efs.Close()
                                                                                        Exit Sub
                                                                                    End Try
                                                                                    Console.WriteLine(cut.ToString)
                                                                                    If cut = -1 Then
                                                                                        cut = chunc.IndexOf("}", header1)
                                                                                        Console.WriteLine(cut.ToString)

                                                                                    End If
                                                                                    If cut = -1 Then
                                                                                        ' The list ends at eight options, with ModHasOpts
                                                                                        ' still True.
                                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                        er.Close()
                                                                                        efs.Close()
                                                                                        Exit Sub
                                                                                    End If
                                                                                    file2 = chunc.Substring(header, cut - header)
                                                                                    Console.WriteLine(file2)
                                                                                    If file2.StartsWith("{") Then
                                                                                        ' Option 8's name is appended with its folder,
                                                                                        ' making nine names.
                                                                                        ModOpts.Add(Line)
                                                                                        header = header + file2.Length + 2
                                                                                        header1 = header

                                                                                        file2 = file2.Substring(1)
                                                                                        Console.WriteLine(file2)
                                                                                        If file2.EndsWith("}") Then
                                                                                            Dim end1 As Double = file2.Length
                                                                                            file2 = file2.Remove(end1 - 1, 1)
                                                                                            Console.WriteLine(file2)
                                                                                        End If
                                                                                        ' This call has now appended nine names and nine
                                                                                        ' folders.
                                                                                        ModOptFolder.Add(file2)
                                                                                        Console.WriteLine(header.ToString)
                                                                                        Try
                                                                                            cut = chunc.IndexOf(vbCrLf, header1)
                                                                                        Catch ex As Exception
                                                                                            ' Nine options from this call remain at this exit.
                                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                            er.Close()
                                                                                            efs.Close()
                                                                                            Exit Sub
                                                                                        End Try
                                                                                        Console.WriteLine(cut.ToString)
                                                                                        If cut = -1 Then
                                                                                            ' No CRLF follows option 8's folder line, so nine
                                                                                            ' options are loaded.
                                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                            er.Close()
                                                                                            efs.Close()
                                                                                            Exit Sub
                                                                                        End If
                                                                                        ' This is the line after option 8's folder, tested
                                                                                        ' below for a leading "9".
                                                                                        Line = chunc.Substring(header, cut - header)
                                                                                        Console.WriteLine(Line)
                                                                                        ' Option 9 is the last entry this parser reads.
                                                                                        If Line.StartsWith("9") Then
                                                                                            header = header + Line.Length + 2
                                                                                            header1 = header

                                                                                            Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                                                            ' Option 9's name is held in Line, and its folder
                                                                                            ' line is checked next.
                                                                                            Console.WriteLine(Line)
                                                                                            Console.WriteLine(header.ToString)
                                                                                            Try
                                                                                                cut = chunc.IndexOf(vbCrLf, header1)
                                                                                            Catch ex As Exception
                                                                                                ' Option 9's name is dropped, and nine names and
                                                                                                ' nine folders remain.
                                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                                er.Close()
                                                                                                efs.Close()
                                                                                                Exit Sub
                                                                                            End Try
                                                                                            Console.WriteLine(cut.ToString)
                                                                                            If cut = -1 Then
                                                                                                cut = chunc.IndexOf("}", header1)
                                                                                                Console.WriteLine(cut.ToString)

                                                                                            End If
                                                                                            If cut = -1 Then
                                                                                                ' The list ends at nine options, and the flag stays
                                                                                                ' True.
                                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                                er.Close()
                                                                                                efs.Close()
                                                                                                Exit Sub
                                                                                            End If
                                                                                            file2 = chunc.Substring(header, cut - header)
                                                                                            Console.WriteLine(file2)
                                                                                            If file2.StartsWith("{") Then
                                                                                                ' The tenth name is appended here. Ten is the
                                                                                                ' largest count this method can add in one call.
                                                                                                ModOpts.Add(Line)
                                                                                                header = header + file2.Length + 2
                                                                                                header1 = header

                                                                                                file2 = file2.Substring(1)
                                                                                                Console.WriteLine(file2)
                                                                                                If file2.EndsWith("}") Then
                                                                                                    Dim end1 As Double = file2.Length
                                                                                                    file2 = file2.Remove(end1 - 1, 1)
                                                                                                    Console.WriteLine(file2)
                                                                                                End If
                                                                                                ' After this Add, this call has appended ten names
                                                                                                ' and ten folders.
                                                                                                ModOptFolder.Add(file2)
                                                                                                ' Nothing is read after option 9's folder line, so
                                                                                                ' any entries beyond option 9 are ignored. Success
                                                                                                ' is logged here because no further stage follows.
                                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")

                                                                                            Else
                                                                                                ' Option 9's folder line does not start with "{", so
                                                                                                ' nine options, 0 to 8, remain.
                                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                            End If
                                                                                        Else
                                                                                            ' No option 9 line, so nine options remain.
                                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                        End If
                                                                                    Else
                                                                                        ' Option 8's folder line does not start with "{", so
                                                                                        ' eight options remain.
                                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                    End If
                                                                                Else
                                                                                    ' No option 8 line, so eight options remain.
                                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                End If
                                                                            Else
                                                                                ' Option 7's folder line does not start with "{", so
                                                                                ' seven options remain.
                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                            End If
                                                                        Else
                                                                            ' No option 7 line, so seven options remain.
                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                        End If
                                                                    Else
                                                                        ' Option 6's folder line does not start with "{", so
                                                                        ' six options remain.
                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                    End If
                                                                Else
                                                                    ' No option 6 line, so six options remain.
                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                End If
                                                            Else
                                                                ' Option 5's folder line does not start with "{", so
                                                                ' five options remain.
                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                            End If
                                                        Else
                                                            ' No option 5 line, so five options remain.
                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                        End If
                                                    Else
                                                        ' Option 4's folder line does not start with "{", so
                                                        ' four options remain.
                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                    End If
                                                Else
                                                    ' No option 4 line, so four options remain.
                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                End If
                                            Else
                                                ' Option 3's folder line does not start with "{", so
                                                ' three options remain.
                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                            End If
                                        Else
                                            ' No option 3 line, so three options remain.
                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                        End If
                                    Else
                                        ' Option 2's folder line does not start with "{", so
                                        ' options 0 and 1 remain and the load is still a success.
                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                    End If
                                Else
                                    ' A third line exists but does not start with "2", so the
                                    ' section is rejected even though options 0 and 1 were already
                                    ' appended. A section that simply ends after option 1 is
                                    ' accepted instead. A wrong digit on any line after option 2
                                    ' only ends the list.
                                    frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                                    ' This path has no Exit Sub, so after the flag is cleared,
                                    ' control continues to the closes at the end of the branch.
                                    ' The rest of chunc is not examined.
                                    ModHasOpts = False
                                End If
                            Else
                                ' Option 1's folder line does not start with "{", so the section
                                ' is rejected.
                                frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                                ' Option 1's name was appended before its folder line was tested,
                                ' so this rejection leaves two names but only one folder from this
                                ' call in the lists.
                                ModHasOpts = False
                            End If
                        Else
                            ' The second line after option 0's folder is not option 1, so the
                            ' section is rejected.
                            frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                            ' An option line numbered 2 or higher in place of option 1 also lands
                            ' here, because only a leading "1" passes. Option 0's name and folder
                            ' stay appended.
                            ModHasOpts = False
                        End If
                    Else
                        ' Option 0's folder line does not start with "{", so the section is
                        ' rejected.
                        frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                        ' Option 0's name stays in ModOpts with no folder beside it from this
                        ' call.
                        ModHasOpts = False
                    End If
                Else
                    ' The section does not begin with option 0, so it is rejected.
                    frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                    ' Nothing has been appended on this path, because option 0's name is added
                    ' only after the "0" test passes.
                    ModHasOpts = False
                End If
            Else
                ' Without an [OPTIONS] tag the mod simply has no options. Nothing is logged,
                ' because this is not a parse failure.
                ModHasOpts = False
            End If
            ' The reader is closed before the stream it wraps.
            er.Close()
            ' Every Else path above ends without Exit Sub. For those paths, and for a file without
            ' the tag, these two closes are the only place the file is released.
            efs.Close()
        Else
            ' A categorised mod lives in a folder built from its category and, optionally, its
            ' subcategory.
            Dim cata As String
            ' When ModsinSubCata holds "N/A", only the category's own folder is used. Example: a
            ' category folder "\Maps\" with a file "a.mod" resolves to appDir followed by
            ' "\mods\Maps\a.mod". With a subcategory folder "Desert\" as well, cata is
            ' "\Maps\Desert\", and the file resolves under "\mods\Maps\Desert\".
            If ModsinSubCata(Modnumb) = "N/A" Then
                ' CataNames and CataFolders are parallel lists, so the folder for a category sits
                ' at the same index as its name. The category name must be present in CataNames.
                cata = CataFolders(CataNames.IndexOf(ModsCata(Modnumb)))
            Else
                ' A subcategory's folder is appended to its parent category's folder. Both are
                ' looked up in the same CataNames and CataFolders lists.
                cata = CataFolders(CataNames.IndexOf(ModsCata(Modnumb))) & CataFolders(CataNames.IndexOf(ModsinSubCata(Modnumb)))
            End If
            ' No separator is added after "\mods" or before the file name. The path is only valid
            ' if the CataFolders entries carry their own backslashes.
            Dim strModFileName As String = appDir & "\mods" & cata & ModsFileName(Modnumb)

            ' FileMode.Open requires the file to exist. The reader and stream are closed by hand
            ' on every exit path below.
            Dim efs As New FileStream(strModFileName, FileMode.Open, FileAccess.Read)

            ' This reader also uses StreamReader's default decoding, so the offsets in this branch
            ' likewise count characters rather than bytes.
            Dim er As New StreamReader(efs)

            ' As in the other branch, the text is read from the first byte in a single ReadToEnd.
            er.BaseStream.Seek(0, SeekOrigin.Begin)
            WholeFile = er.ReadToEnd()
            ' From here the parsing repeats the uncategorised branch step for step. Any change to
            ' the option format must be made in both copies.
            header = WholeFile.IndexOf("[OPTIONS]")
            If header <> -1 Then
                ' From here until a rejection, ModHasOpts reads True even though nothing has been
                ' appended yet.
                ModHasOpts = True
                ' The 11 skips "[OPTIONS]" and the CRLF after it.
                header = header + 11
                Console.WriteLine(header.ToString)
                ' Like the opening tag, the closing tag is taken at its first occurrence. A
                ' "[/OPTIONS]" that appears before "[OPTIONS]" therefore makes cut fall below
                ' header, and the section is rejected.
                cut = WholeFile.IndexOf("[/OPTIONS]")
                ' Stepping back two characters drops the CRLF in front of "[/OPTIONS]", so the
                ' last line in chunc has no trailing CRLF.
                cut = cut - 2
                ' Two conditions are tested. cut below header covers a missing closing tag, where
                ' cut becomes -3, and a closing tag placed too early. The Contains test rejects
                ' option text with no line break at all. OrElse skips the Substring when cut is
                ' below header, where a negative length would make it throw.
                If cut < header OrElse Not WholeFile.Substring(header, cut - header).Contains(vbCrLf) Then
                    frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                    ' The flag set to True at the tag check goes back to False. The lists are
                    ' still as they were before this call.
                    ModHasOpts = False
                    er.Close()
                    efs.Close()
                    Exit Sub
                End If
                ' The worked example for this branch is the 34-character chunc made of "0 = A",
                ' CRLF, "{a}", CRLF, "1 = B", CRLF, "{b}", CRLF, "2 = C", CRLF, "{c}". Its lines
                ' start at 0, 7, 12, 19, 24 and 31.
                chunc = WholeFile.Substring(header, cut - header)
                Console.WriteLine(chunc)
                ' The guard above guarantees that this CRLF exists. In this branch's example it
                ' sits at 5, so Line is "0 = A".
                Dim Line As String = chunc.Substring(0, chunc.IndexOf(vbCrLf))
                Console.WriteLine(Line)
                ' The section must begin with option 0.
                If Line.StartsWith("0") Then
                    ' For the example, header becomes 5 + 2 = 7, the start of "{a}".
                    header = Line.Length + 2
                    Dim header1 As Int32 = header

                    ' The name starts two characters after the last "=".
                    Line = Line.Substring(Line.LastIndexOf("=") + 2)
                    ' For the example this prints "A": the "=" is at 2, so the name starts at 4.
                    Console.WriteLine(Line)
                    ' As in the other branch, option 0's name is appended before its folder line
                    ' has been checked, so a rejection further down leaves it in ModOpts.
                    ModOpts.Add(Line)
                    Console.WriteLine(header.ToString)

                    Dim file2 As String
                    Try
                        ' Starting from 7 in the example, this search finds the CRLF after "{a}"
                        ' at 10.
                        cut = chunc.IndexOf(vbCrLf, header1)
                    Catch ex As Exception
                        frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                        ' Option 0's name stays appended at this exit, without a folder.
                        ModHasOpts = False
                        er.Close()
                        efs.Close()
                        Exit Sub
                    End Try
                    Console.WriteLine(cut.ToString)
                    ' Option 0's folder line must be followed by a CRLF, because option 1 must
                    ' come after it.
                    If cut = -1 Then
                        frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                        ' At this rejection ModOpts has gained one name from this call and
                        ' ModOptFolder has gained none.
                        ModHasOpts = False
                        er.Close()
                        efs.Close()
                        Exit Sub
                    End If
                    ' For the example this is "{a}", three characters starting at offset 7.
                    Line = chunc.Substring(header, cut - header)
                    Console.WriteLine(Line)
                    If Line.StartsWith("{") Then
                        ' The example's header advances to 7 + 3 + 2 = 12, the start of "1 = B".
                        ' The advance uses the length before the braces are stripped.
                        header = header + Line.Length + 2
                        header1 = header

                        ' The example's folder line "{a}" becomes "a}" here, and "a" after the
                        ' brace check.
                        Line = Line.Substring(1)
                        Console.WriteLine(Line)
                        If Line.EndsWith("}") Then
                            Dim end1 As Double = Line.Length
                            Line = Line.Remove(end1 - 1, 1)
                            Console.WriteLine(Line)
                        End If
                        ' The call has now appended one name and one folder, the pair for option
                        ' 0.
                        ModOptFolder.Add(Line)
                        Console.WriteLine(header.ToString)
                        Try
                            ' Starting from 12 in the example, the search returns 17, the CRLF
                            ' after "1 = B".
                            cut = chunc.IndexOf(vbCrLf, header1)
                        Catch ex As Exception
                            frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                            ' Option 0's pair remains in both lists after this rejection.
                            ModHasOpts = False
                            er.Close()
                            efs.Close()
                            Exit Sub
                        End Try
                        Console.WriteLine(cut.ToString)
                        If cut = -1 Then
                            ' No line break follows option 0's folder, so option 1 cannot be
                            ' complete. The section is rejected with option 0's pair still
                            ' appended.
                            frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                            ModHasOpts = False
                            er.Close()
                            efs.Close()
                            Exit Sub
                        End If
                        ' For the example this is "1 = B", taken from 12 up to 17.
                        Line = chunc.Substring(header, cut - header)
                        Console.WriteLine(Line)
                        ' Option 1 is mandatory.
                        If Line.StartsWith("1") Then
                            ' The example's header becomes 12 + 5 + 2 = 19, where "{b}" starts.
                            header = header + Line.Length + 2
                            header1 = header

                            Line = Line.Substring(Line.LastIndexOf("=") + 2)
                            Console.WriteLine(Line)
                            ' Option 1's name is appended here, before its folder check, so the
                            ' lists hold two names to one folder until the folder Add below.
                            ModOpts.Add(Line)
                            Console.WriteLine(header.ToString)
                            Try
                                ' Starting from 19 in the example, the search returns 22, so the
                                ' "}" fallback is not needed here.
                                cut = chunc.IndexOf(vbCrLf, header1)
                            Catch ex As Exception
                                frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                                ' Two names and one folder from this call remain after this
                                ' rejection.
                                ModHasOpts = False
                                er.Close()
                                efs.Close()
                                Exit Sub
                            End Try
                            Console.WriteLine(cut.ToString)
                            If cut = -1 Then
                                ' The last line in chunc has no CRLF, so its closing "}" marks
                                ' where it ends.
                                cut = chunc.IndexOf("}", header1)
                                ' The value printed is the brace's index, which becomes the
                                ' exclusive end of the folder slice.
                                Console.WriteLine(cut.ToString)

                            End If
                            If cut = -1 Then
                                ' Neither a line break nor a brace follows the start of option 1's
                                ' folder line, so option 1 has no usable folder. The section is
                                ' rejected with two names and one folder appended.
                                frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                                ModHasOpts = False
                                er.Close()
                                efs.Close()
                                Exit Sub
                            End If
                            ' For the example this is "{b}", taken from 19 up to 22.
                            Line = chunc.Substring(header, cut - header)
                            Console.WriteLine(Line)
                            ' Option 1's folder line must start with "{", or the section is
                            ' rejected.
                            If Line.StartsWith("{") Then
                                ' The example's header becomes 19 + 3 + 2 = 24, the start of "2 =
                                ' C".
                                header = header + Line.Length + 2
                                header1 = header

                                Line = Line.Substring(1)
                                Console.WriteLine(Line)
                                If Line.EndsWith("}") Then
                                    Dim end1 As Double = Line.Length
                                    Line = Line.Remove(end1 - 1, 1)
                                    Console.WriteLine(Line)
                                End If
                                ' The call has now appended two names and two folders, which is
                                ' enough for the section to count as valid.
                                ModOptFolder.Add(Line)
                                Console.WriteLine(header.ToString)
                                ' From here, running past the end of chunc means the list is
                                ' complete.
                                Try
                                    ' Starting from 24, the example finds the CRLF at 29, after "2
                                    ' = C".
                                    cut = chunc.IndexOf(vbCrLf, header1)
                                Catch ex As Exception
                                    ' Both required options are loaded, so running past chunc here
                                    ' is logged as success and ModHasOpts is left True.
                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                    er.Close()
                                    efs.Close()
                                    Exit Sub
                                End Try
                                Console.WriteLine(cut.ToString)
                                If cut = -1 Then
                                    ' A -1 here means no complete line follows option 1's folder.
                                    ' Any unterminated text after it is ignored.
                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                    er.Close()
                                    efs.Close()
                                    Exit Sub
                                End If
                                ' For the example this is "2 = C", which passes the test below.
                                Line = chunc.Substring(header, cut - header)
                                Console.WriteLine(Line)
                                ' If a third line exists, it must be option 2, or the section is
                                ' rejected.
                                If Line.StartsWith("2") Then
                                    ' The example's header becomes 24 + 5 + 2 = 31, where the last
                                    ' line "{c}" starts.
                                    header = header + Line.Length + 2
                                    header1 = header

                                    Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                    ' For the example this prints "C". The name is held until its
                                    ' folder line passes.
                                    Console.WriteLine(Line)
                                    Console.WriteLine(header.ToString)
                                    Try
                                        ' In the example "{c}" is the final line, so this search
                                        ' from 31 returns -1 and the fallback below runs.
                                        cut = chunc.IndexOf(vbCrLf, header1)
                                    Catch ex As Exception
                                        ' At this exit option 2's name is discarded, and the two
                                        ' earlier pairs stay appended.
                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                        er.Close()
                                        efs.Close()
                                        Exit Sub
                                    End Try
                                    Console.WriteLine(cut.ToString)
                                    If cut = -1 Then
                                        ' For the example the brace is found at 33, so the folder
                                        ' slice below is "{c".
                                        cut = chunc.IndexOf("}", header1)
                                        Console.WriteLine(cut.ToString)

                                    End If
                                    If cut = -1 Then
                                        ' No line break and no brace follow option 2's name, so
                                        ' the list ends with options 0 and 1.
                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                        er.Close()
                                        efs.Close()
                                        Exit Sub
                                    End If
                                    ' In the example, file2 is "{c}" cut before its brace, the two
                                    ' characters "{c".
                                    file2 = chunc.Substring(header, cut - header)
                                    Console.WriteLine(file2)
                                    ' From option 2 on, a name is appended only together with its
                                    ' folder.
                                    If file2.StartsWith("{") Then
                                        ' The name "C" is appended here, and the folder "c" is
                                        ' appended a few lines down, so the two go in as a pair.
                                        ModOpts.Add(Line)
                                        ' For the example, header becomes 31 + 2 + 2 = 35, one
                                        ' past the 34-character chunc.
                                        header = header + file2.Length + 2
                                        header1 = header

                                        ' For the example this leaves "c", and the brace check
                                        ' below finds no "}" to remove.
                                        file2 = file2.Substring(1)
                                        Console.WriteLine(file2)
                                        If file2.EndsWith("}") Then
                                            Dim end1 As Double = file2.Length
                                            file2 = file2.Remove(end1 - 1, 1)
                                            Console.WriteLine(file2)
                                        End If
                                        ' This call has now appended three pairs.
                                        ModOptFolder.Add(file2)
                                        Console.WriteLine(header.ToString)
                                        Try
                                            ' In the example the start index 35 is past chunc's
                                            ' end, so this search throws and the Catch below ends
                                            ' the list at three options.
                                            cut = chunc.IndexOf(vbCrLf, header1)
                                        Catch ex As Exception
                                            ' This is the exit the example takes: three names,
                                            ' three folders and ModHasOpts True.
                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                            er.Close()
                                            efs.Close()
                                            Exit Sub
                                        End Try
                                        Console.WriteLine(cut.ToString)
                                        If cut = -1 Then
                                            ' No line break follows option 2's folder, so three
                                            ' options are loaded and any unterminated remainder is
                                            ' ignored.
                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                            er.Close()
                                            efs.Close()
                                            Exit Sub
                                        End If
                                        ' This is the line after option 2's folder. The test below
                                        ' accepts it only with a leading "3".
                                        Line = chunc.Substring(header, cut - header)
                                        Console.WriteLine(Line)
                                        ' Options 3 to 9 follow option 2's pattern, and any
                                        ' mismatch ends the list as a success.
                                        If Line.StartsWith("3") Then
                                            header = header + Line.Length + 2
                                            header1 = header

                                            Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                            ' Option 3's name now sits in Line. Nothing for option
                                            ' 3 enters the lists until both of its lines have been
                                            ' accepted.
                                            Console.WriteLine(Line)
                                            Console.WriteLine(header.ToString)
                                            Try
                                                ' Only the text after option 3's name line is
                                                ' searched. A -1 sends the code to the brace
                                                ' fallback, which handles a folder line that closes
                                                ' chunc.
                                                cut = chunc.IndexOf(vbCrLf, header1)
                                            Catch ex As Exception
                                                ' Three pairs from this call remain, and option 3's
                                                ' name is discarded.
                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                er.Close()
                                                efs.Close()
                                                Exit Sub
                                            End Try
                                            Console.WriteLine(cut.ToString)
                                            If cut = -1 Then
                                                cut = chunc.IndexOf("}", header1)
                                                Console.WriteLine(cut.ToString)

                                            End If
                                            If cut = -1 Then
                                                ' The list stops at three pairs, and option 3's
                                                ' unterminated text is ignored.
                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                er.Close()
                                                efs.Close()
                                                Exit Sub
                                            End If
                                            file2 = chunc.Substring(header, cut - header)
                                            Console.WriteLine(file2)
                                            If file2.StartsWith("{") Then
                                                ' Option 3's name and folder go in together, so this
                                                ' call's additions to the two lists stay equal in
                                                ' number.
                                                ModOpts.Add(Line)
                                                header = header + file2.Length + 2
                                                header1 = header

                                                file2 = file2.Substring(1)
                                                Console.WriteLine(file2)
                                                If file2.EndsWith("}") Then
                                                    Dim end1 As Double = file2.Length
                                                    file2 = file2.Remove(end1 - 1, 1)
                                                    Console.WriteLine(file2)
                                                End If
                                                ' This call has now appended four pairs.
                                                ModOptFolder.Add(file2)
                                                Console.WriteLine(header.ToString)
                                                Try
                                                    ' When option 3's folder was the final line, this
                                                    ' search either throws or returns -1. Both outcomes
                                                    ' end the list at four options.
                                                    cut = chunc.IndexOf(vbCrLf, header1)
                                                Catch ex As Exception
                                                    ' Four pairs remain, and the success text is logged.
                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                    er.Close()
                                                    efs.Close()
                                                    Exit Sub
                                                End Try
                                                Console.WriteLine(cut.ToString)
                                                If cut = -1 Then
                                                    ' Nothing with a line break follows option 3's
                                                    ' folder, so four pairs are kept.
                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                    er.Close()
                                                    efs.Close()
                                                    Exit Sub
                                                End If
                                                ' The line after option 3's folder is read here for
                                                ' the "4" test.
                                                Line = chunc.Substring(header, cut - header)
                                                Console.WriteLine(Line)
                                                If Line.StartsWith("4") Then
                                                    header = header + Line.Length + 2
                                                    header1 = header

                                                    Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                    ' Option 4's name is held in Line, pending its
                                                    ' folder line.
                                                    Console.WriteLine(Line)
                                                    Console.WriteLine(header.ToString)
                                                    Try
                                                        cut = chunc.IndexOf(vbCrLf, header1)
                                                    Catch ex As Exception
                                                        ' Option 4's name is discarded, and four pairs stay
                                                        ' appended.
                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                        er.Close()
                                                        efs.Close()
                                                        Exit Sub
                                                    End Try
                                                    Console.WriteLine(cut.ToString)
                                                    If cut = -1 Then
                                                        cut = chunc.IndexOf("}", header1)
                                                        Console.WriteLine(cut.ToString)

                                                    End If
                                                    If cut = -1 Then
                                                        ' Four pairs remain, and option 4 is ignored.
                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                        er.Close()
                                                        efs.Close()
                                                        Exit Sub
                                                    End If
                                                    file2 = chunc.Substring(header, cut - header)
                                                    Console.WriteLine(file2)
                                                    If file2.StartsWith("{") Then
                                                        ' Option 4's pair is appended here, the fifth from
                                                        ' this call.
                                                        ModOpts.Add(Line)
                                                        header = header + file2.Length + 2
                                                        header1 = header

                                                        file2 = file2.Substring(1)
                                                        Console.WriteLine(file2)
                                                        If file2.EndsWith("}") Then
                                                            Dim end1 As Double = file2.Length
                                                            file2 = file2.Remove(end1 - 1, 1)
                                                            Console.WriteLine(file2)
                                                        End If
                                                        ' Five pairs have now been appended.
                                                        ModOptFolder.Add(file2)
                                                        Console.WriteLine(header.ToString)
                                                        Try
                                                            cut = chunc.IndexOf(vbCrLf, header1)
                                                        Catch ex As Exception
                                                            ' Five pairs remain at this exit, with ModHasOpts
                                                            ' True.
                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                            er.Close()
                                                            efs.Close()
                                                            Exit Sub
                                                        End Try
                                                        Console.WriteLine(cut.ToString)
                                                        If cut = -1 Then
                                                            ' No complete line follows option 4's folder, so
                                                            ' five pairs are kept.
                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                            er.Close()
                                                            efs.Close()
                                                            Exit Sub
                                                        End If
                                                        ' The line after option 4's folder is read for the
                                                        ' "5" test.
                                                        Line = chunc.Substring(header, cut - header)
                                                        Console.WriteLine(Line)
                                                        If Line.StartsWith("5") Then
                                                            header = header + Line.Length + 2
                                                            header1 = header

                                                            Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                            ' Option 5's name is held until its folder passes
                                                            ' the "{" test.
                                                            Console.WriteLine(Line)
                                                            Console.WriteLine(header.ToString)
                                                            Try
                                                                cut = chunc.IndexOf(vbCrLf, header1)
                                                            Catch ex As Exception
                                                                ' Option 5's name is discarded, and five pairs
                                                                ' remain.
                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                er.Close()
                                                                efs.Close()
                                                                Exit Sub
                                                            End Try
                                                            Console.WriteLine(cut.ToString)
                                                            If cut = -1 Then
                                                                cut = chunc.IndexOf("}", header1)
                                                                Console.WriteLine(cut.ToString)

                                                            End If
                                                            If cut = -1 Then
                                                                ' Five pairs remain, and option 5 is ignored.
                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                er.Close()
                                                                efs.Close()
                                                                Exit Sub
                                                            End If
                                                            file2 = chunc.Substring(header, cut - header)
                                                            Console.WriteLine(file2)
                                                            If file2.StartsWith("{") Then
                                                                ' Option 5's pair is appended, the sixth from this
                                                                ' call.
                                                                ModOpts.Add(Line)
                                                                header = header + file2.Length + 2
                                                                header1 = header

                                                                file2 = file2.Substring(1)
                                                                Console.WriteLine(file2)
                                                                If file2.EndsWith("}") Then
                                                                    Dim end1 As Double = file2.Length
                                                                    file2 = file2.Remove(end1 - 1, 1)
                                                                    Console.WriteLine(file2)
                                                                End If
                                                                ' Six pairs have now been appended.
                                                                ModOptFolder.Add(file2)
                                                                Console.WriteLine(header.ToString)
                                                                Try
                                                                    cut = chunc.IndexOf(vbCrLf, header1)
                                                                Catch ex As Exception
                                                                    ' Six pairs remain at this exit.
                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                    er.Close()
                                                                    efs.Close()
                                                                    Exit Sub
                                                                End Try
                                                                Console.WriteLine(cut.ToString)
                                                                If cut = -1 Then
                                                                    ' No complete line follows option 5's folder, so six
                                                                    ' pairs are kept.
                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                    er.Close()
                                                                    efs.Close()
                                                                    Exit Sub
                                                                End If
                                                                ' The line after option 5's folder is read for the
                                                                ' "6" test.
                                                                Line = chunc.Substring(header, cut - header)
                                                                Console.WriteLine(Line)
                                                                If Line.StartsWith("6") Then
                                                                    header = header + Line.Length + 2
                                                                    header1 = header

                                                                    Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                                    ' Option 6's name is held until its folder is
                                                                    ' confirmed.
                                                                    Console.WriteLine(Line)
                                                                    Console.WriteLine(header.ToString)
                                                                    Try
                                                                        cut = chunc.IndexOf(vbCrLf, header1)
                                                                    Catch ex As Exception
                                                                        ' Option 6's name is discarded, and six pairs
                                                                        ' remain.
                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                        er.Close()
                                                                        efs.Close()
                                                                        Exit Sub
                                                                    End Try
                                                                    Console.WriteLine(cut.ToString)
                                                                    If cut = -1 Then
                                                                        cut = chunc.IndexOf("}", header1)
                                                                        Console.WriteLine(cut.ToString)

                                                                    End If
                                                                    If cut = -1 Then
                                                                        ' Six pairs remain, and option 6 is ignored.
                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                        er.Close()
                                                                        efs.Close()
                                                                        Exit Sub
                                                                    End If
                                                                    file2 = chunc.Substring(header, cut - header)
                                                                    Console.WriteLine(file2)
                                                                    If file2.StartsWith("{") Then
                                                                        ' Option 6's pair is appended, the seventh from this
                                                                        ' call.
                                                                        ModOpts.Add(Line)
                                                                        header = header + file2.Length + 2
                                                                        header1 = header

                                                                        file2 = file2.Substring(1)
                                                                        Console.WriteLine(file2)
                                                                        If file2.EndsWith("}") Then
                                                                            Dim end1 As Double = file2.Length
                                                                            file2 = file2.Remove(end1 - 1, 1)
                                                                            Console.WriteLine(file2)
                                                                        End If
                                                                        ' Seven pairs have now been appended.
                                                                        ModOptFolder.Add(file2)
                                                                        Console.WriteLine(header.ToString)
                                                                        Try
                                                                            cut = chunc.IndexOf(vbCrLf, header1)
                                                                        Catch ex As Exception
                                                                            ' Seven pairs remain at this exit.
                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                            er.Close()
                                                                            efs.Close()
                                                                            Exit Sub
                                                                        End Try
                                                                        Console.WriteLine(cut.ToString)
                                                                        If cut = -1 Then
                                                                            ' No complete line follows option 6's folder, so
                                                                            ' seven pairs are kept.
                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                            er.Close()
                                                                            efs.Close()
                                                                            Exit Sub
                                                                        End If
                                                                        ' The line after option 6's folder is read for the
                                                                        ' "7" test.
                                                                        Line = chunc.Substring(header, cut - header)
                                                                        Console.WriteLine(Line)
                                                                        If Line.StartsWith("7") Then
                                                                            header = header + Line.Length + 2
                                                                            header1 = header

                                                                            Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                                            ' Option 7's name is held until its folder is
                                                                            ' confirmed.
                                                                            Console.WriteLine(Line)
                                                                            Console.WriteLine(header.ToString)
                                                                            Try
                                                                                cut = chunc.IndexOf(vbCrLf, header1)
                                                                            Catch ex As Exception
                                                                                ' Option 7's name is discarded, and seven pairs
                                                                                ' remain.
                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                er.Close()
                                                                                efs.Close()
                                                                                Exit Sub
                                                                            End Try
                                                                            Console.WriteLine(cut.ToString)
                                                                            If cut = -1 Then
                                                                                cut = chunc.IndexOf("}", header1)
                                                                                Console.WriteLine(cut.ToString)

                                                                            End If
                                                                            If cut = -1 Then
                                                                                ' Seven pairs remain, and option 7 is ignored.
                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                er.Close()
                                                                                efs.Close()
                                                                                Exit Sub
                                                                            End If
                                                                            file2 = chunc.Substring(header, cut - header)
                                                                            Console.WriteLine(file2)
                                                                            If file2.StartsWith("{") Then
                                                                                ' Option 7's pair is appended, the eighth from this
                                                                                ' call.
                                                                                ModOpts.Add(Line)
                                                                                header = header + file2.Length + 2
                                                                                header1 = header

                                                                                file2 = file2.Substring(1)
                                                                                Console.WriteLine(file2)
                                                                                If file2.EndsWith("}") Then
                                                                                    Dim end1 As Double = file2.Length
                                                                                    file2 = file2.Remove(end1 - 1, 1)
                                                                                    Console.WriteLine(file2)
                                                                                End If
                                                                                ' Eight pairs have now been appended.
                                                                                ModOptFolder.Add(file2)
                                                                                Console.WriteLine(header.ToString)
                                                                                Try
                                                                                    cut = chunc.IndexOf(vbCrLf, header1)
                                                                                Catch ex As Exception
                                                                                    ' Eight pairs remain at this exit.
                                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                    er.Close()
                                                                                    efs.Close()
                                                                                    Exit Sub
                                                                                End Try
                                                                                Console.WriteLine(cut.ToString)
                                                                                If cut = -1 Then
                                                                                    ' No complete line follows option 7's folder, so
                                                                                    ' eight pairs are kept.
                                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                    er.Close()
                                                                                    efs.Close()
                                                                                    Exit Sub
                                                                                End If
                                                                                ' The line after option 7's folder is read for the
                                                                                ' "8" test.
                                                                                Line = chunc.Substring(header, cut - header)
                                                                                Console.WriteLine(Line)
                                                                                If Line.StartsWith("8") Then
                                                                                    header = header + Line.Length + 2
                                                                                    header1 = header

                                                                                    Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                                                    ' Option 8's name is held until its folder is
                                                                                    ' confirmed.
                                                                                    Console.WriteLine(Line)
                                                                                    Console.WriteLine(header.ToString)
                                                                                    Try
                                                                                        cut = chunc.IndexOf(vbCrLf, header1)
                                                                                    Catch ex As Exception
                                                                                        ' Option 8's name is discarded, and eight pairs
                                                                                        ' remain.
                                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                        er.Close()
                                                                                        efs.Close()
                                                                                        Exit Sub
                                                                                    End Try
                                                                                    Console.WriteLine(cut.ToString)
                                                                                    If cut = -1 Then
                                                                                        cut = chunc.IndexOf("}", header1)
                                                                                        Console.WriteLine(cut.ToString)

                                                                                    End If
                                                                                    If cut = -1 Then
                                                                                        ' Eight pairs remain, and option 8 is ignored.
                                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                        er.Close()
                                                                                        efs.Close()
                                                                                        Exit Sub
                                                                                    End If
                                                                                    file2 = chunc.Substring(header, cut - header)
                                                                                    Console.WriteLine(file2)
                                                                                    If file2.StartsWith("{") Then
                                                                                        ' Option 8's pair is appended, the ninth from this
                                                                                        ' call.
                                                                                        ModOpts.Add(Line)
                                                                                        header = header + file2.Length + 2
                                                                                        header1 = header

                                                                                        file2 = file2.Substring(1)
                                                                                        Console.WriteLine(file2)
                                                                                        If file2.EndsWith("}") Then
                                                                                            Dim end1 As Double = file2.Length
                                                                                            file2 = file2.Remove(end1 - 1, 1)
                                                                                            Console.WriteLine(file2)
                                                                                        End If
                                                                                        ' Nine pairs have now been appended.
                                                                                        ModOptFolder.Add(file2)
                                                                                        Console.WriteLine(header.ToString)
                                                                                        Try
                                                                                            cut = chunc.IndexOf(vbCrLf, header1)
                                                                                        Catch ex As Exception
                                                                                            ' Nine pairs remain at this exit.
                                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                            er.Close()
                                                                                            efs.Close()
                                                                                            Exit Sub
                                                                                        End Try
                                                                                        Console.WriteLine(cut.ToString)
                                                                                        If cut = -1 Then
                                                                                            ' No complete line follows option 8's folder, so
                                                                                            ' nine pairs are kept.
                                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                            er.Close()
                                                                                            efs.Close()
                                                                                            Exit Sub
                                                                                        End If
                                                                                        ' The line after option 8's folder is read for the
                                                                                        ' "9" test.
                                                                                        Line = chunc.Substring(header, cut - header)
                                                                                        Console.WriteLine(Line)
                                                                                        ' Option 9 is the last entry read.
                                                                                        If Line.StartsWith("9") Then
                                                                                            header = header + Line.Length + 2
                                                                                            header1 = header

                                                                                            Line = Line.Substring(Line.LastIndexOf("=") + 2)
                                                                                            ' Option 9's name is held until its folder is
                                                                                            ' confirmed.
                                                                                            Console.WriteLine(Line)
                                                                                            Console.WriteLine(header.ToString)
                                                                                            Try
                                                                                                cut = chunc.IndexOf(vbCrLf, header1)
                                                                                            Catch ex As Exception
                                                                                                ' Option 9's name is discarded, and nine pairs
                                                                                                ' remain.
                                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                                er.Close()
                                                                                                efs.Close()
                                                                                                Exit Sub
                                                                                            End Try
                                                                                            Console.WriteLine(cut.ToString)
                                                                                            If cut = -1 Then
                                                                                                cut = chunc.IndexOf("}", header1)
                                                                                                Console.WriteLine(cut.ToString)

                                                                                            End If
                                                                                            If cut = -1 Then
                                                                                                ' Nine pairs remain, and option 9 is ignored.
                                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                                er.Close()
                                                                                                efs.Close()
                                                                                                Exit Sub
                                                                                            End If
                                                                                            file2 = chunc.Substring(header, cut - header)
                                                                                            Console.WriteLine(file2)
                                                                                            If file2.StartsWith("{") Then
                                                                                                ' Option 9's pair is appended, the tenth and last
                                                                                                ' this method can add in one call.
                                                                                                ModOpts.Add(Line)
                                                                                                header = header + file2.Length + 2
                                                                                                header1 = header

                                                                                                file2 = file2.Substring(1)
                                                                                                Console.WriteLine(file2)
                                                                                                If file2.EndsWith("}") Then
                                                                                                    Dim end1 As Double = file2.Length
                                                                                                    file2 = file2.Remove(end1 - 1, 1)
                                                                                                    Console.WriteLine(file2)
                                                                                                End If
                                                                                                ' Nothing after option 9 is read, so at most ten
                                                                                                ' options are loaded.
                                                                                                ModOptFolder.Add(file2)
                                                                                                ' Ten pairs have been appended. Like the Else paths
                                                                                                ' below, this path falls through to the closes after
                                                                                                ' the section.
                                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")

                                                                                            Else
                                                                                                ' Option 9's folder line failed the "{" test, so its
                                                                                                ' name, held only in Line, is discarded, and nine
                                                                                                ' pairs from this call remain.
                                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                            End If
                                                                                        Else
                                                                                            ' The line after option 8's folder does not start
                                                                                            ' with "9", so it and everything after it are
                                                                                            ' ignored, and nine pairs remain.
                                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                        End If
                                                                                    Else
                                                                                        ' Option 8's folder line failed the "{" test, so its
                                                                                        ' name is discarded and eight pairs remain.
                                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                    End If
                                                                                Else
                                                                                    ' The line after option 7's folder does not start
                                                                                    ' with "8", so eight pairs remain and the rest of
                                                                                    ' chunc is ignored.
                                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                                End If
                                                                            Else
                                                                                ' Option 7's folder line failed the "{" test, so its
                                                                                ' name is discarded and seven pairs remain.
                                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                            End If
                                                                        Else
                                                                            ' The line after option 6's folder does not start
                                                                            ' with "7", so seven pairs remain.
                                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                        End If
                                                                    Else
                                                                        ' Option 6's folder line failed the "{" test, so its
                                                                        ' name is discarded and six pairs remain.
                                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                    End If
                                                                Else
                                                                    ' The line after option 5's folder does not start
                                                                    ' with "6", so six pairs remain.
                                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                                End If
                                                            Else
                                                                ' Option 5's folder line failed the "{" test, so its
                                                                ' name is discarded and five pairs remain.
                                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                            End If
                                                        Else
                                                            ' The line after option 4's folder does not start
                                                            ' with "5", so five pairs remain.
                                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                        End If
                                                    Else
                                                        ' Option 4's folder line failed the "{" test, so its
                                                        ' name is discarded and four pairs remain.
                                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                    End If
                                                Else
                                                    ' The line after option 3's folder does not start
                                                    ' with "4", so four pairs remain.
                                                    frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                                End If
                                            Else
                                                ' Option 3's folder line failed the "{" test, so its
                                                ' name is discarded and three pairs remain.
                                                frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                            End If
                                        Else
                                            ' The line after option 2's folder does not start with
                                            ' "3", so three pairs remain and the load is logged as
                                            ' a success.
                                            frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                        End If
                                    Else
                                        ' Option 2's folder line does not start with "{", so
                                        ' options 0 and 1 remain.
                                        frmMain.FMain.UpdateLog("Mod Options information parasing sucessfull! Mod Options Infromation loaded!")
                                    End If
                                Else
                                    ' A third line that is not option 2 rejects the section, even
                                    ' though options 0 and 1 were already appended.
                                    frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                                    ' The flag is cleared, but the two pairs for options 0 and 1
                                    ' stay in the lists. Control then falls through to the closes
                                    ' below.
                                    ModHasOpts = False
                                End If
                            Else
                                ' Option 1's folder line failed the "{" test. Its name was already
                                ' appended, so two names and one folder from this call remain.
                                frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                                ' This path falls through to the closes at the end of the branch.
                                ModHasOpts = False
                            End If
                        Else
                            ' The line after option 0's folder does not start with "1", so the
                            ' section is rejected with option 0's pair still appended.
                            frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                            ' This path falls through to the closes at the end of the branch.
                            ModHasOpts = False
                        End If
                    Else
                        ' Option 0's folder line failed the "{" test, and option 0's name remains
                        ' in ModOpts with no folder from this call.
                        frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                        ' This path falls through to the closes at the end of the branch.
                        ModHasOpts = False
                    End If
                Else
                    ' The first option line does not start with "0", so nothing has been appended
                    ' on this path.
                    frmMain.FMain.UpdateLog("Mod Options information parasing failed! Mod Options skipped/ignored!")
                    ' This path falls through to the closes at the end of the branch.
                    ModHasOpts = False
                End If
            Else
                ' No [OPTIONS] tag means the mod has no options, and nothing is logged.
                ModHasOpts = False
            End If
            ' Paths that arrive here have already logged their outcome, or, when the file has no
            ' tag, log nothing. Only the reader and the stream remain to be closed.
            er.Close()
            efs.Close()

        End If
    End Sub

#End Region

End Class
