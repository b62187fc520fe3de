Imports Microsoft.Win32

' Lays out a fresh working folder as a user's start finds it (mods\ with the six category folders,
' a stand-in game install and its registry key) and starts the program in it as Application.Run
' does: a new frmMain, shown.
Public Module Harness
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "eawmm-tests-" & Diagnostics.Process.GetCurrentProcess().Id)
    Private Count As Integer
    Public Const RetailKey As String = "SOFTWARE\LucasArts\Star Wars Empire at War\1.0"
    Public Const DemoKey As String = "SOFTWARE\LucasArts\Star Wars Empire at War Demo\1.0"

    Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Root, "registry"))
    End Sub

    ' A new, empty working folder made the current one, with the game installs named and only
    ' their registry keys set.
    Public Function NewWorkFolder(Optional ByVal retail As Boolean = True, Optional ByVal demo As Boolean = False) As String
        Count += 1
        Dim folder As String = Path.Combine(Root, "run" & Count)
        For Each cat In New String() {"LSI_CAT", "DEMO_CAT", "TCs_CAT", "OTHER_CAT", "MINORM_CAT", "MAJORM_CAT"}
            Directory.CreateDirectory(Path.Combine(folder, "mods", cat))
        Next
        SetKey(RetailKey, If(retail, GameExe(folder, "retail"), Nothing))
        SetKey(DemoKey, If(demo, GameExe(folder, "demo"), Nothing))
        Directory.SetCurrentDirectory(folder)
        For Each list As ArrayList In New ArrayList() {clsCore.CataNames, clsCore.CataFolders, clsCore.CataHardcoded, clsCore.CataNotDelete, clsCore.CataIsSubCata, clsCore.CataSubDepend, clsCore.ModsFileName, clsCore.ModsName, clsCore.ModsActive, clsCore.ModsCata, clsCore.ModsinSubCata, clsCore.ModsActiveOpt, clsCore.ModsEAWVer, clsCore.ModOpts}
            list.Clear()
        Next
        Return folder
    End Function

    ' The stand-in install's exe path in the registry's form: backslashes up to the exe.
    Public Function GameExe(ByVal folder As String, ByVal kind As String) As String
        Dim data As String = Path.Combine(folder, kind, "GameData", "Data", "XML")
        Directory.CreateDirectory(data)
        File.WriteAllText(Path.Combine(data, "GameConstants.xml"), "game")
        File.Copy(GetType(Harness).Assembly.Location.Replace("EmpireAtWarMods.Tests.dll", "sweaw.exe"), Path.Combine(folder, kind, "GameData", "sweaw.exe"), True)
        Return Path.Combine(folder, kind) & "\GameData\sweaw.exe"
    End Function

    Public Sub SetKey(ByVal key As String, ByVal exePath As String)
        Registry.LocalMachine.DeleteSubKeyTree(key, False)
        If exePath Is Nothing Then Return
        Using created As RegistryKey = Registry.LocalMachine.CreateSubKey(key)
            created.SetValue("ExePath", exePath)
        End Using
    End Sub

    ' The node at the end of a path of node texts.
    Public Function Node(ByVal nodes As TreeNodeCollection, ByVal ParamArray path() As String) As TreeNode
        Dim found As TreeNode = Nothing
        For Each part As String In path
            found = nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = part)
            nodes = found.Nodes
        Next
        Return found
    End Function

    Public Function Names(ByVal nodes As TreeNodeCollection) As String()
        Return nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
    End Function

    Public Function StartProgram() As frmMain
        Dim main As New frmMain
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    ' A .mod file as the code reads it, beside a mod folder whose Data tree holds the files named.
    Public Sub WriteMod(ByVal folder As String, ByVal modFile As String, ByVal name As String, ByVal dataFiles() As String, Optional ByVal version As String = "1.0B", Optional ByVal game As String = "RETAIL", Optional ByVal extra As String = "", Optional ByVal depend As String = "No")
        Directory.CreateDirectory(folder)
        Dim text As String = ""
        Dim tags() As String = {"VERSION", version, "EAWVERS", game, "NAME", name, "PATH", name & "\", "AUTHOR", name & " author", "URL", "http://example.org/" & name, "FORUM", "none", "INFO", name & " info"}
        For i As Integer = 0 To tags.Length - 1 Step 2
            text &= "[" & tags(i) & "]" & vbCrLf & tags(i + 1) & vbCrLf & "[/" & tags(i) & "]" & vbCrLf
        Next
        text &= "[SUBCATDEPENDT]" & vbCrLf & depend & vbCrLf & "[/SUBCATDEPENDT}" & vbCrLf & extra
        File.WriteAllText(Path.Combine(folder, modFile), text)
        For Each dataFile In dataFiles
            Dim target As String = Path.Combine(folder, name, dataFile.Replace("\", "/"))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.WriteAllText(target, name)
        Next
    End Sub

    Private ReadOnly Answering As New List(Of Form)

    ' Runs an action that opens modal windows and hands each, as it shows, to the next answer;
    ' a window still open after its answer is closed. Gives how many windows were answered.
    Public Function WithModal(ByVal run As Action, ParamArray answers() As Action(Of Form)) As Integer
        Dim used As Integer = 0
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim open As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not Answering.Contains(f))
                                   If open Is Nothing OrElse used = answers.Length Then Return
                                   used += 1
                                   Answering.Add(open)
                                   Try
                                       answers(used - 1)(open)
                                   Finally
                                       Answering.Remove(open)
                                       If open.Visible Then open.Close()
                                   End Try
                               End Sub
        timer.Start()
        run()
        timer.Stop()
        Return used
    End Function

    ' The text of the error window that the action shows, closed again.
    Public Function ErrorShown(ByVal run As Action) As String
        Dim shown As String = "no error window"
        WithModal(run, Sub(window) shown = AllText(window))
        Return shown
    End Function

    ' Clicks the button whose text, less its access key, is given.
    Public Sub Click(ByVal window As Form, ByVal text As String)
        For Each button As Button In AllControls(window).OfType(Of Button)()
            If button.Text.Replace("&", "") = text Then
                button.PerformClick()
                Return
            End If
        Next
        Throw New InvalidOperationException("No button " & text & " in " & window.Text)
    End Sub

    Public Function AllText(ByVal window As Form) As String
        Return String.Join(vbLf, AllControls(window).Select(Function(c) c.Text))
    End Function

    Private Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

End Module
