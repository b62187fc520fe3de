' Jobs 1 and 2: the first start and the later ones.
Public Class StartTests

    <Fact>
    Public Sub FirstStartCreatesConfigAndSecondStartReadsItBack()
        Dim folder As String = NewWorkFolder()
        Dim main As frmMain = StartProgram()
        Assert.True(File.Exists(Path.Combine(folder, "eawmm.cfg")))
        Assert.Equal({"Bluegate Studios", "Demo Mods", "Total Conversions", "Other", "Minor Mods", "Major Mods"}, Names(main.tre_Catagories.Nodes))
        Assert.True(clsCore.RetailUseable)

        clsCore.CataNames.Clear()
        main = StartProgram()
        Assert.Equal(6, main.tre_Catagories.Nodes.Count)
        Assert.Contains("eawmm.cfg found! Information loaded!", main.txtLog.Text)
        Assert.EndsWith("\GameData\sweaw.exe", clsCore.EAWPath)

        ' A first start that failed part-way leaves an empty eawmm.cfg; the next start is a first start.
        File.WriteAllText(Path.Combine(folder, "eawmm.cfg"), "")
        clsCore.CataNames.Clear()
        main = StartProgram()
        Assert.Equal(6, main.tre_Catagories.Nodes.Count)
        Assert.NotEqual(0L, New FileInfo(Path.Combine(folder, "eawmm.cfg")).Length)
    End Sub

End Class
