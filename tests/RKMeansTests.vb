''' <summary>R k-means as the host drives it (initSet, loadObject, run), on the R server stand-in.</summary>
Public Class RKMeansTests
    Private Shared ReadOnly Flowers As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "stubs", "data", "flowers.vdt"))

    ''' <summary>The R object name part of a .vdt path as VRPCore.RUtils makes it.</summary>
    Private Shared Function rName(ByVal vdt As String) As String
        ' Drops the extension, then turns every character outside A-Z, a-z and 0-9 into "_":
        ' "/tmp/x-1/node.vdt" becomes "/tmp/x-1/node", then "_tmp_x_1_node".
        Return Text.RegularExpressions.Regex.Replace(Path.ChangeExtension(vdt, Nothing), "[^A-Za-z0-9]", "_")
    End Function

    Private Shared Function newHost(ByVal input As String) As VMS.VmsHost
        ' A random 8-character folder name keeps each test's .ifo and output files apart.
        Dim work As String = Path.Combine(Path.GetTempPath(), "rkmeans-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Return New VMS.VmsHost(work, "node", input)
    End Function

    ''' <summary>Settings as the dialog's OK saves them: two columns, centers from rows 1, 5 and 9 kept in the analysis.</summary>
    Private Shared Function saveSettings(ByVal host As VMS.VmsHost) As VRPProcIconClusters.RKMeansData
        Dim ru As New VRPCore.RUtils(host)
        Dim data As New VRPProcIconClusters.RKMeansData
        Assert.True(ru.setupInputIconVars(data.vars))
        data.ColNames.AddRange({"sepal_length", "petal_length"})
        data.SetInitialCenters = 2
        ' Three starting centers, so the centers output at the end of the run has three data rows.
        data.Centers = New List(Of Integer)({1, 5, 9})
        data.useCenters = True
        ' The .ifo written here is the only link to the icon; runIcon drops the returned data
        ' object.
        Assert.True(data.saveToIfo(ru.getIfoPath(), ru))
        Return data
    End Function

    Private Shared Function runIcon(ByVal host As VMS.VmsHost) As VRPProcIconClusters.RKMeans
        saveSettings(host)
        Dim icon As New VRPProcIconClusters.RKMeans
        icon.initSet(host)
        Assert.True(icon.loadObject(host))
        Assert.True(icon.run())
        Return icon
    End Function

    <Fact>
    Public Sub RunWritesTheClusteredTableAndTheCenters()
        Dim host As VMS.VmsHost = newHost(Flowers)
        ' runIcon does not check runIsOk, so this test does.
        runIcon(host)
        Assert.True(host.runIsOk)
        Dim result() As String = File.ReadAllLines(host.getOutputVdtFile(0))
        Assert.Equal("id	sepal_length	sepal_width	petal_length	species	cluster", result(0))
        ' 14 lines are the name line, the type line and the 12 data rows.
        Assert.Equal(14, result.Length)
        ' Row 5, one of the chosen starting centers, is the first row placed in cluster 2.
        Assert.Equal({"1", "1", "1", "1", "2"}, result.Skip(2).Take(5).Select(Function(l) l.Split(ControlChars.Tab).Last()))
        Dim centers() As String = File.ReadAllLines(host.getOutputVdtFile(1))
        ' The centers table has cluster followed by the two analysed columns; its second line
        ' holds the column types.
        Assert.Equal({"cluster	sepal_length	petal_length", "2	3	3"}, centers.Take(2))
        ' 5 lines: names, types and one row for each of the three centers.
        Assert.Equal(5, centers.Length)
    End Sub

    <Fact>
    Public Sub SettingsRoundTripThroughTheIfo()
        Dim host As VMS.VmsHost = newHost(Flowers)
        Dim saved As VRPProcIconClusters.RKMeansData = saveSettings(host)
        ' A name with a tab and a backslash must survive the .ifo's escaping to compare equal
        ' after loading.
        saved.ColNames.Add("a	b\c")
        saved.IterMax = 7
        saved.Seed = 42
        saved.SeedAuto = True
        ' Saved again over the same .ifo, which loadFromIfo then reads back.
        Assert.True(saved.saveToIfo(host.getMyInfoFile(), New VRPCore.RUtils(host)))
        Dim loaded As New VRPProcIconClusters.RKMeansData
        Assert.True(loaded.loadFromIfo(host.getMyInfoFile()))
        Assert.Equal(saved.ColNames, loaded.ColNames)
        Assert.Equal(saved.Centers, loaded.Centers)
        Assert.Equal({2, 7, 42}, {loaded.SetInitialCenters, loaded.IterMax, loaded.Seed})
        Assert.True(loaded.useCenters AndAlso loaded.SeedAuto)
    End Sub

    <Fact>
    Public Sub NonTableInputStopsLoadObject()
        Dim host As VMS.VmsHost = newHost(Flowers)
        ' An hclust object written as up_1.vdt in the work folder stands for an upstream model
        ' output rather than a data table.
        Dim model As String = Path.Combine(host.systemRoot, "up_1.vdt")
        Assert.True(New VRPCore.RUtils(host).runScript(String.Format("h <- hclust(dist(1:3)); vrp.writeVdt(h, ""{0}"")", model), "", False).Succeeded)
        ' The downstream host's only input is that model file.
        Dim downstream As VMS.VmsHost = newHost(model)
        Dim icon As New VRPProcIconClusters.RKMeans
        icon.initSet(downstream)
        Dim out As New StringWriter
        ' Host messages go to the console, so Console.Out is swapped for a StringWriter; Finally
        ' restores it even if the assertion fails.
        Dim console As TextWriter = System.Console.Out
        System.Console.SetOut(out)
        Try
            Assert.False(icon.loadObject(downstream))
        Finally
            System.Console.SetOut(console)
        End Try
        ' The message says the input is not a data.frame table.
        Assert.Contains("入力データがテーブル形式(data.frame)ではありません", out.ToString())
    End Sub

    <Fact>
    Public Sub ExportedFlowComputesTheSameResultInR()
        Dim host As VMS.VmsHost = newHost(Flowers)
        Dim path As String = ""
        ' Before any run the export returns False.
        Assert.False(New VRPCore.VRPNetwork().ExportPrjFlowToRScript(host, path))
        Dim icon As VRPProcIconClusters.RKMeans = runIcon(host)
        ' The host shows the visible entries of the popup menu; code 12 is the R script export.
        Dim n As Integer, codes() As Short = Nothing, captions() As String = Nothing, visible() As Boolean = Nothing
        icon.getNewPopupMenu(n, codes, captions, visible)
        ' 12S makes the search value a Short like the codes; a boxed Integer 12 would never equal
        ' a boxed Short and IndexOf would return -1.
        Dim export As Integer = Array.IndexOf(codes, 12S)
        Assert.True(visible(export))
        ' The menu is run by its caption, not by its code.
        Assert.True(icon.RunMenu(captions(export)))
        ' The script is named after the work folder's last segment, e.g. user/rkmeans-1a2b3c4d.R.
        path = IO.Path.Combine(host.systemUserRoot, IO.Path.GetFileName(host.systemRoot) & ".R")
        Dim check As String = IO.Path.Combine(host.systemTemp, "check.vdt")
        ' The R object for output 0 is "vdt_" plus the path's name part from rName.
        Dim objName As String = "vdt_" & rName(host.getOutputVdtFile(0))
        ' Rscript sources the exported script in the user folder and writes that object to
        ' check.vdt, outside the icon and host.
        Dim start As New ProcessStartInfo("Rscript", String.Format("-e ""source('{0}'); vrp.writeVdt({1}, '{2}')""", path, objName, check))
        start.WorkingDirectory = host.systemUserRoot
        start.UseShellExecute = False
        Using p As Process = Process.Start(start)
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
        ' Equal text means the exported script alone rebuilds the icon's output table.
        Assert.Equal(File.ReadAllText(host.getOutputVdtFile(0)), File.ReadAllText(check))
    End Sub

    <Fact>
    Public Sub ForgetResultRemovesTheIconsObjectsOnlyAfterARun()
        Dim fresh As VMS.VmsHost = newHost(Flowers)
        Dim ru As New VRPCore.RUtils(fresh)
        Dim vars As VRPCore.IconVars = New VRPProcIconClusters.RKMeansData().vars
        ' setupOutputIconVars gives vars the object name this icon's output would use.
        ru.setupOutputIconVars(vars)
        ' Plants an object with that name without running the icon.
        Assert.True(ru.runScript(vars.RObjName & " <- 1", "", False).Succeeded)
        Dim icon As New VRPProcIconClusters.RKMeans
        icon.initSet(fresh)
        ' forgetResult on an icon that never ran must leave the planted object, so exists prints
        ' TRUE.
        icon.forgetResult(fresh)
        Assert.Equal("TRUE", ru.runScript(String.Format("cat(exists(""{0}""))", vars.RObjName), "", False).Output.Trim())

        Dim host As VMS.VmsHost = newHost(Flowers)
        ' After a real run, forgetResult must remove every object whose name contains the output
        ' path's name part; ls counts none.
        runIcon(host).forgetResult(host)
        Assert.Equal("0", ru.runScript(String.Format("cat(length(ls(pattern = ""{0}"")))", rName(host.getOutputVdtFile(0))), "", False).Output.Trim())
    End Sub
End Class
