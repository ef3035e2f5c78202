''' <summary>R hierarchical clustering as the host drives it (initSet, loadObject, run, View), on the R server stand-in.</summary>
Public Class RHClustTests
    ''' <summary>
    ''' Resolved from the test binary's folder one level up into stubs/data, so every test here
    ''' reads the same table.
    ''' </summary>
    Private Shared ReadOnly Flowers As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "stubs", "data", "flowers.vdt"))

    ''' <summary>Saves the settings as the dialog's OK does, then runs the icon as the host does.</summary>
    Private Shared Function runIcon(ByVal columns() As String, ByVal metric As String, ByVal method As String, ByRef host As VMS.VmsHost) As VRPProcIconClusters.RHClust
        ' Each call gets its own work folder with an 8-character random suffix, so no test sees
        ' another's .ifo, outputs or user folder.
        host = New VMS.VmsHost(Path.Combine(Path.GetTempPath(), "rhclust-" & Guid.NewGuid().ToString("N").Substring(0, 8)), "node", Flowers)
        Dim ru As New VRPCore.RUtils(host)
        Dim data As New VRPProcIconClusters.RHClustData
        Assert.True(ru.setupInputIconVars(data.vars))
        data.ColNames.AddRange(columns)
        data.Metric = metric
        data.Method = method
        ' Three clusters, so every expected label in the theory rows is 1, 2 or 3.
        data.ClusterNum = 3
        Assert.True(data.saveToIfo(ru.getIfoPath(), ru))
        Dim icon As New VRPProcIconClusters.RHClust
        ' The settings were saved to the .ifo above before initSet and loadObject run, the same
        ' order the host and Program.Main use.
        icon.initSet(host)
        Assert.True(icon.loadObject(host))
        Assert.True(icon.run())
        ' A True from run is not enough: the host's runIsOk flag must also be set, the flag
        ' Program.Main turns into exit code 0.
        Assert.True(host.runIsOk)
        Return icon
    End Function

    ''' <summary>
    ''' Each row gives the clustered columns, metric, method and the expected cluster of each of the
    ''' 12 data rows, in row order.
    ''' </summary>
    <Theory>
    <InlineData("sepal_length,sepal_width,petal_length", "euclidean", "ward", "1 1 1 1 2 2 2 3 2 3 2 2")>
    <InlineData("sepal_length,species", "gower", "average", "1 1 1 1 2 2 2 2 3 3 3 3")>
    Public Sub RunWritesEachRowsClusterAndTheModel(ByVal columns As String, ByVal metric As String, ByVal method As String, ByVal clusters As String)
        Dim host As VMS.VmsHost = Nothing
        runIcon(columns.Split(","c), metric, method, host)
        Dim result() As String = File.ReadAllLines(host.getOutputVdtFile(0))
        ' The output keeps every input column, clustered or not, and appends cluster as the last
        ' column.
        Assert.Equal("id	sepal_length	sepal_width	petal_length	species	cluster", result(0))
        ' Skip(2) drops the name and type lines; the last tab field of each data row is its
        ' cluster, joined with spaces to compare with strings such as "1 1 1 1 2 2 2 3 2 3 2 2".
        Assert.Equal(clusters, String.Join(" ", result.Skip(2).Select(Function(l) l.Split(ControlChars.Tab).Last())))
        ' Output 1 (node_1.vdt) holds the model; the second field of its first data row names the
        ' model class.
        Assert.Equal("hclust", File.ReadAllLines(host.getOutputVdtFile(1))(2).Split(ControlChars.Tab)(1))
    End Sub

    <Fact>
    Public Sub ViewPlotsTheDendrogramThenClosesTheView()
        Dim host As VMS.VmsHost = Nothing
        Dim icon As VRPProcIconClusters.RHClust = runIcon({"sepal_length", "petal_length"}, "manhattan", "complete", host)
        Assert.True(icon.hasViewer())
        ' View returns before the view is closed, so the loop pumps form messages for up to 20
        ' seconds until the flow records a close.
        icon.View(5)
        Dim flow As VMS.VmsPrjFlow = host.getVmsPrjFlow(5)
        Dim until As DateTime = DateTime.Now.AddSeconds(20)
        While flow.closedViews.Count = 0 AndAlso DateTime.Now < until
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        ' Exactly one close, for the node key 5 that View was given; after a timeout the list is
        ' empty and this fails instead of hanging.
        Assert.Equal({5}, flow.closedViews)
        ' Single fails on zero or several matches; the fresh work folder means only this run's
        ' plot can be there.
        Dim png As String = Directory.GetFiles(host.systemUserRoot, "hclust*.png").Single()
        ' The first four bytes are compared with a fixed file signature.
        Assert.Equal({&H89, &H50, &H4E, &H47}, File.ReadAllBytes(png).Take(4).Select(Function(b) CInt(b)))
    End Sub

    <Fact>
    Public Sub SettingsRoundTripThroughTheIfoAndWardBecomesWardD2()
        Dim host As VMS.VmsHost = Nothing
        ' The method is saved as "ward"; the check below shows the stored setting keeps that name
        ' while the generated call changes it.
        runIcon({"sepal_length", "species"}, "gower", "ward", host)
        Dim loaded As New VRPProcIconClusters.RHClustData
        Assert.True(loaded.loadFromIfo(host.getMyInfoFile()))
        Assert.Equal({"sepal_length", "species"}, loaded.ColNames)
        Assert.Equal({"gower", "ward", "3"}, {loaded.Metric, loaded.Method, CStr(loaded.ClusterNum)})
        Assert.Contains("method=""ward.D2""", loaded.genFuncCallScript())
    End Sub
End Class
