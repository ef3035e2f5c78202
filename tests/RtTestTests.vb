''' <summary>R t-test as the host drives it (initSet, loadObject, run), on the R server stand-in.</summary>
Public Class RtTestTests
    ''' <summary>
    ''' Same shared input table as the other icon tests.
    ''' </summary>
    Private Shared ReadOnly Flowers As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "stubs", "data", "flowers.vdt"))

    ''' <summary>
    ''' The two tested columns are fixed; only the dialog choices vary between cases.
    ''' </summary>
    Private Shared Function settings(ByVal muUsed As Boolean, ByVal mu As String, ByVal variance As String, ByVal hypothesis As String, ByVal paired As Boolean) As VRPProcIcontTest.RtTestData
        Dim data As New VRPProcIcontTest.RtTestData
        data.txtTestColName_1st = "sepal_length"
        data.txtTestColName_2nd = "petal_length"
        data.chkMuUsed = muUsed
        data.txtMuValue = mu
        data.cbxVariance = variance
        data.cbxHypothesis = hypothesis
        data.chkPaired = paired
        Return data
    End Function

    ''' <summary>Saves the settings as the dialog's OK does; t and p are R's t.test on the same columns.</summary>
    <Theory>
    <InlineData(True, "5.0", "等分散性を仮定する", "two.side", True, 3.353844, 0.006433638)>
    <InlineData(False, "5.0", "等分散性を仮定しない", "less", False, 3.326838, 0.9978359)>
    Public Sub RunWritesRsTTest(ByVal muUsed As Boolean, ByVal mu As String, ByVal variance As String, ByVal hypothesis As String, ByVal paired As Boolean, ByVal t As Double, ByVal p As Double)
        ' A fresh random work folder for each theory row.
        Dim host As New VMS.VmsHost(Path.Combine(Path.GetTempPath(), "rttest-" & Guid.NewGuid().ToString("N").Substring(0, 8)), "node", Flowers)
        Dim ru As New VRPCore.RUtils(host)
        Dim data As VRPProcIcontTest.RtTestData = settings(muUsed, mu, variance, hypothesis, paired)
        Assert.True(ru.setupInputIconVars(data.vars))
        Assert.True(data.saveToIfo(ru.getIfoPath(), ru))
        Dim icon As New VRPProcIcontTest.RtTest
        icon.initSet(host)
        Assert.True(icon.loadObject(host))
        Assert.True(icon.run())
        Assert.True(host.runIsOk)
        Dim result() As String = File.ReadAllLines(host.getOutputVdtFile(0))(2).Split(ControlChars.Tab)
        ' t is compared to 5 decimal places, p to 8.
        Assert.Equal(t, Double.Parse(result(0), Globalization.CultureInfo.InvariantCulture), 5)
        Assert.Equal(p, Double.Parse(result(2), Globalization.CultureInfo.InvariantCulture), 8)

        Dim loaded As New VRPProcIcontTest.RtTestData
        Assert.True(loaded.loadFromIfo(host.getMyInfoFile()))
        ' The loaded copy takes the saved object name, so the script comparison checks only the
        ' settings read back from the .ifo.
        loaded.vars.RObjName = data.vars.RObjName
        Assert.Equal(data.genFuncCallScript(), loaded.genFuncCallScript())
    End Sub

    <Fact>
    Public Sub ScriptParametersFollowTheSettings()
        ' With mu used, the text "1,5" goes into the script unparsed inside as.numeric; variance
        ' "TRUE" is not the equal-variance choice, so var.equal becomes F.
        Dim data As VRPProcIcontTest.RtTestData = settings(True, "1,5", "TRUE", "greater", True)
        ' The single quote and backslash come out backslash-escaped inside the quoted R string.
        data.txtTestColName_1st = "a'b\c"
        Dim script As String = data.genFuncCallScript()
        Assert.Contains("mu = as.numeric('1,5'),", script)
        Assert.Contains("x = 'a\'b\\c',", script)
        ' With paired set, y is the empty c() although a second column is named.
        Assert.Contains("y = c(),", script)
        Assert.Contains("alternative = 'greater',", script)
        Assert.Contains("var.equal = F,", script)
        Assert.Contains("paired = T" & vbCrLf, script)

        ' With mu not used, " -2.5 " is trimmed and written as a bare number.
        data = settings(False, " -2.5 ", "等分散性を仮定する", "less", False)
        script = data.genFuncCallScript()
        Assert.Contains("mu = -2.5,", script)
        ' Unpaired, y is the second column.
        Assert.Contains("y = 'petal_length',", script)
        Assert.Contains("var.equal = T,", script)
        Assert.Contains("paired = F" & vbCrLf, script)
    End Sub
End Class
