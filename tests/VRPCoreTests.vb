''' <summary>The R link that the R icons rest on: its error path and the input check of the .ifo.</summary>
Public Class VRPCoreTests
    ''' <summary>
    ''' Resolves to a stubs/data folder one level above the test binaries, so it depends on the
    ''' build output layout.
    ''' </summary>
    Private Shared ReadOnly Flowers As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "stubs", "data", "flowers.vdt"))

    Private Shared Function newHost(ByVal input As String) As VMS.VmsHost
        ' Gives each host its own temp root with an eight-character GUID suffix, so tests never
        ' share files.
        Return New VMS.VmsHost(Path.Combine(Path.GetTempPath(), "vrpcore-" & Guid.NewGuid().ToString("N").Substring(0, 8)), "node", input)
    End Function

    <Fact>
    Public Sub AnRErrorFailsTheCallAndTheServerAnswersAfterIt()
        Dim ru As New VRPCore.RUtils(newHost(Flowers))
        Dim out As New StringWriter
        Dim console As TextWriter = System.Console.Out
        ' The R error text is read from console output rather than from the result, so Console.Out
        ' is captured here and restored in Finally even if the call throws.
        System.Console.SetOut(out)
        Dim failed As RServCommon.RCallResult
        Try
            failed = ru.runScript("x <- 1" & vbCrLf & "stop(""boom"")", "vrp_x", False)
        Finally
            System.Console.SetOut(console)
        End Try
        Assert.False(failed.Succeeded)
        Assert.Contains("boom", out.ToString())
        ' Uses the same RUtils, so x, assigned before stop, should still exist; 1 + 1 prints "2",
        ' showing the session survived the error.
        Dim after As RServCommon.RCallResult = ru.runScript("cat(x + 1)", "", False)
        Assert.True(after.Succeeded)
        Assert.Equal("2", after.Output.Trim())
    End Sub

    <Fact>
    Public Sub TheIfoMatchesOnlyTheInputItWasSavedWith()
        Dim host As VMS.VmsHost = newHost(Flowers)
        Dim ru As New VRPCore.RUtils(host)
        Dim data As New VRPProcIconClusters.RKMeansData
        Assert.True(ru.setupInputIconVars(data.vars))
        Assert.False(ru.checkInputInfoOfIfo(ru.getIfoPath(), data.vars))
        Assert.True(data.saveToIfo(ru.getIfoPath(), ru))
        Assert.True(ru.checkInputInfoOfIfo(ru.getIfoPath(), data.vars))

        Dim changed As String = Path.Combine(host.systemTemp, "changed.vdt")
        ' Drops each line's text up to and including its first tab; a line without a tab is kept
        ' whole, since IndexOf returns -1.
        File.WriteAllLines(changed, File.ReadAllLines(Flowers).Select(Function(l) l.Substring(l.IndexOf(ControlChars.Tab) + 1)))
        Dim other As New VMS.VmsHost(host.systemRoot, "node", changed)
        Dim otherVars As VRPCore.IconVars = New VRPProcIconClusters.RKMeansData().vars
        Assert.True(New VRPCore.RUtils(other).setupInputIconVars(otherVars))
        ' Same .ifo path, but the vars come from the changed input, so the check must now fail.
        Assert.False(ru.checkInputInfoOfIfo(ru.getIfoPath(), otherVars))
    End Sub
End Class
