' Stand-in for the game's exe, a host program that is not rebuilt. It sits in the install's
' GameData folder, reports which files GameData\Data holds (where the mod manager copies mods)
' and ends.
Module Game

    Sub Main()
        ' Shell starts it by a path with backslashes, which Mono keeps in the exe's location.
        Dim gameData As String = Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location.Replace("\"c, Path.DirectorySeparatorChar))
        Dim data As String = Path.Combine(gameData, "Data")
        Console.WriteLine("Stand-in game started. GameData\Data holds:")
        If Directory.Exists(data) Then
            For Each found As String In Directory.GetFiles(data, "*", SearchOption.AllDirectories)
                Console.WriteLine("  " & found.Substring(data.Length + 1))
            Next
        End If
        Console.WriteLine("Stand-in game ended.")
    End Sub

End Module
