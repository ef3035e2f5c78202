' 001 prjRuletable2SQLGUI.mainForm, opened as the host opens it (loadObject, run) on the host stand-in.
Public Class RuleTableTests
    ''' <summary>
    ''' Folder of the prepared input tables.
    ''' </summary>
    Private Shared ReadOnly Data As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "stubs", "data"))

    Private Shared Function Open(ByVal input As String, ByRef host As VMS.VmsHost) As prjRuletable2SQLGUI.mainForm
        ' Each Open gets its own work folder under temp/RuleTableTests.
        host = New VMS.VmsHost(Path.Combine(Path.GetTempPath(), "RuleTableTests", Guid.NewGuid().ToString("N")), "node", input)
        Dim form As New prjRuletable2SQLGUI.mainForm
        ' loadObject fills the form from the host; the SQL file box is then pointed into the work
        ' folder so output stays per test.
        form.loadObject(host)
        Ctl(form, "txtSQLFileSelect").Text = Path.Combine(host.systemRoot, "out.sql")
        Return form
    End Function

    ''' <summary>
    ''' Searches child controls at any depth and takes the first match; Object lets callers set Text
    ''' or Checked late-bound.
    ''' </summary>
    Private Shared Function Ctl(ByVal form As System.Windows.Forms.Form, ByVal name As String) As Object
        Return form.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub RunWritesOutputTableAndSqlFileAndSecondStartRestores()
        Dim host As VMS.VmsHost = Nothing
        Dim form = Open(Path.Combine(Data, "ruletable.vdt"), host)
        ' The missing-value text replaces NULL in text columns, as the COALESCE in the SQL check
        ' shows.
        Ctl(form, "txtMissingString").Text = "none"
        Assert.True(form.run())
        Assert.True(host.runIsOk)
        ' The output table is the input text unchanged.
        Assert.Equal(File.ReadAllText(Path.Combine(Data, "ruletable.vdt")), File.ReadAllText(host.getOutputVdtFile(0)))
        ' A text column falls back to 'none' and a numeric one to 0; the rule's lower bound is
        ' inclusive.
        Assert.Contains("WHEN COALESCE(性別, 'none') = '男' AND 20 <= COALESCE(年齢, 0)", File.ReadAllText(Path.Combine(host.systemRoot, "out.sql")))

        ' The second start: a new host on the same work folder; loadObject also hands it the icon's I/O and help info.
        Dim second As New VMS.VmsHost(host.systemRoot, "node", Path.Combine(Data, "ruletable.vdt"))
        Dim again As New prjRuletable2SQLGUI.mainForm
        again.loadObject(second)
        ' The second form restores the missing text and SQL path from the .ifo the first run
        ' saved.
        Assert.Equal("none", Ctl(again, "txtMissingString").Text)
        Assert.Equal(Path.Combine(host.systemRoot, "out.sql"), Ctl(again, "txtSQLFileSelect").Text)
        Dim out As New StringWriter
        Dim console As TextWriter = System.Console.Out
        System.Console.SetOut(out)
        second.showHelp(0)
        System.Console.SetOut(console)
        ' The help context the form handed the host is 7045.
        Assert.Contains("help: 7045", out.ToString())
    End Sub

    ''' <summary>
    ''' Each row gives names and types, comma-separated, and the input type expected; the last two
    ''' rows differ only in TreeNode番号's type, and a type of 3 gives -1.
    ''' </summary>
    <Theory>
    <InlineData("No.,Level,Path,親No.,GUI番号,クラス,分散,重み,分岐基準値,条件,分岐変数・Leaf,分岐型,分岐数", "2,2,1,2,2,3,3,3,3,1,1,1,2", 1)>
    <InlineData("No.,Level,Path,親No.,GUI番号,クラス,確率,重み,分岐基準値,条件,分岐変数・Leaf,分岐型,分岐数,extra", "2,2,1,2,2,1,3,3,3,1,1,1,2,1", 2)>
    <InlineData("RuleNo.,列名,パターン,数値.From,数値.To,結論.性別,信頼度,サポート,Lift,Conviction,ルール.数,前提.数,結論.数", "2,1,1,3,3,1,3,3,3,3,2,2,2", 3)>
    <InlineData("前提,結論,信頼度,サポート,Lift,Conviction,ルール.数,前提.数,結論.数,キー.数", "1,1,3,3,3,3,2,2,2,2", 4)>
    <InlineData("Rule No,列名,パターン,数値From,数値To,結論,確信度,サポート,分岐変数・Leaf,TreeNode番号", "2,1,1,3,3,1,3,3,1,2", 5)>
    <InlineData("Rule No,列名,パターン,数値From,数値To,結論,確信度,サポート,分岐変数・Leaf,TreeNode番号", "2,1,1,3,3,1,3,3,1,3", -1)>
    Public Sub InputTypeComesFromTheColumns(ByVal names As String, ByVal types As String, ByVal expected As Integer)
        Dim input As String = Path.GetTempFileName()
        ' A table with only a name line and a type line, no data rows.
        File.WriteAllText(input, names.Replace(",", vbTab) & vbLf & types.Replace(",", vbTab) & vbLf)
        Dim form = Open(input, Nothing)
        Assert.True(form.run(False))
        ' The detected type appears in the generated script text.
        Assert.Contains("inputTypeNo = " & expected & ";", Ctl(form, "txtScript").Text)
    End Sub

    <Fact>
    Public Sub AssociationRulesOfTheChosenHeadGiveTheSql()
        Dim host As VMS.VmsHost = Nothing
        Dim form = Open(Path.Combine(Data, "association.vdt"), host)
        ' The combo lists the conclusion heads and lsbAid holds 4 items.
        Assert.Equal({"性別", "購入", "年代"}, CType(Ctl(form, "cmbResultList"), System.Windows.Forms.ComboBox).Items.Cast(Of String)())
        Assert.Equal(4, Ctl(form, "lsbAid").Items.Count)
        Assert.True(form.run())
        ' The script targets only the items of the chosen head.
        Assert.Contains("target = {""性別-男"", ""性別-女""};", Ctl(form, "txtScript").Text)
        ' Only the WHEN lines are compared: one rule for each item of that head.
        Assert.Equal({"    WHEN COALESCE(年代, '') = '20代' THEN '男'", "    WHEN COALESCE(年代, '') = '50代' THEN '女'"},
                     File.ReadAllLines(Path.Combine(host.systemRoot, "out.sql")).Where(Function(line) line.Contains("WHEN")))
        ' Output table: names line, types line and two data rows.
        Assert.Equal(4, File.ReadAllLines(host.getOutputVdtFile(0)).Length)
    End Sub

    <Fact>
    Public Sub ConverterWritesOneStatementForTwoRules()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "RuleTableTests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ' Rule 1 has two condition rows (性別 = 男, and 年齢 from 20 to 40) concluding Yes; rule 2 has
        ' only an upper bound of 60.5 on 体重 and the conclusion It's.
        File.WriteAllText(Path.Combine(folder, "rules.vdt"), "Rule No" & vbTab & "列名" & vbTab & "パターン" & vbTab & "数値From" & vbTab & "数値To" & vbTab & "結論" & vbLf & "2" & vbTab & "1" & vbTab & "1" & vbTab & "3" & vbTab & "3" & vbTab & "1" & vbLf &
            "1" & vbTab & "性別" & vbTab & "男" & vbTab & vbTab & vbTab & "Yes" & vbLf & "1" & vbTab & "年齢" & vbTab & vbTab & "20" & vbTab & "40" & vbTab & "Yes" & vbLf &
            "2" & vbTab & "体重" & vbTab & vbTab & vbTab & "60.5" & vbTab & "It's" & vbLf)
        For Each sqlType As String In {"MS", "MYSQL"}
            ' The numbers 0.5 and -1 show up as the numeric COALESCE defaults in the expected SQL
            ' below; the last argument picks the SQL form.
            Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" t1 ""{1}/rules.vdt"" r ""{1}/out.sql"" ""{1}"" """" 0.5 -1 {2}", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RuleTable2SQL.exe"), folder, sqlType))
            start.UseShellExecute = False
            Using p As Process = Process.Start(start)
                p.WaitForExit()
                Assert.Equal(0, p.ExitCode)
            End Using
            ' Rule 1's conditions join with AND in one WHEN, From is inclusive and To exclusive,
            ' the quote in It's is doubled, and the table is made with INTO for MS or CREATE TABLE
            ' ... AS otherwise; carriage returns are removed first.
            Assert.Equal(If(sqlType = "MS", "", "CREATE TABLE r AS" & vbLf) & "SELECT t.*," & vbLf & "  CASE" & vbLf &
                         "    WHEN COALESCE(性別, '') = '男' AND 20 <= COALESCE(年齢, -1) AND COALESCE(年齢, -1) < 40 THEN 'Yes'" & vbLf &
                         "    WHEN COALESCE(体重, 0.5) < 60.5 THEN 'It''s'" & vbLf & "  END AS 結論" & vbLf &
                         If(sqlType = "MS", "INTO r" & vbLf, "") & "FROM t1 t;" & vbLf, File.ReadAllText(folder & "/out.sql").Replace(vbCr, ""))
        Next
    End Sub

    ''' <summary>Needs the PostgreSQL data source "vms" of stubs/postgres/setup.sh (.ci/test starts it).</summary>
    <Fact>
    Public Sub RunIssuesTheSqlOnTheDataSource()
        Dim host As VMS.VmsHost = Nothing
        Dim form = Open(Path.Combine(Data, "ruletable.vdt"), host)
        ' A random table name keeps repeated runs from clashing on the shared data source.
        Dim table As String = "result_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' File output off and direct execution on, so the result exists only as a database table.
        Ctl(form, "chkSQLFileOutput").Checked = False
        Ctl(form, "chkSQLRun").Checked = True
        Ctl(form, "cmbDSNList").SelectedItem = "vms"
        Ctl(form, "txtUserName").Text = "vms"
        Ctl(form, "txtPassword").Text = "vms"
        Ctl(form, "txtResultDBTableName").Text = table
        ' Confirms the data source name took effect in the combo before run.
        Assert.Equal("vms", Ctl(form, "cmbDSNList").Text)
        Assert.True(form.run())

        Dim conclusions As New List(Of String)
        ' Reads the conclusions back in id order over ODBC with the same credentials.
        Using db As New Odbc.OdbcConnection("DSN=vms;UID=vms;PWD=vms"), read As New Odbc.OdbcCommand("SELECT 結論 FROM " & table & " ORDER BY id", db)
            db.Open()
            Using rows As Odbc.OdbcDataReader = read.ExecuteReader()
                While rows.Read()
                    conclusions.Add(If(rows.IsDBNull(0), "", rows.GetString(0)))
                End While
            End Using
            ' The table is dropped before the assertion, so a mismatch does not leave it behind.
            Call New Odbc.OdbcCommand("DROP TABLE " & table, db).ExecuteNonQuery()
        End Using
        ' Five rows; an empty string stands for a NULL conclusion.
        Assert.Equal({"Yes", "", "No", "No", ""}, conclusions)
    End Sub
End Class
