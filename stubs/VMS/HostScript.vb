' Plain stand-in of the host's script engine (VmsHost.runMyScript); it is not the engine. It reads
' the Shift-JIS script and carries out only these lines, in order, keeping the script's variables
' (a table as the lines of its .vdt, a list {"a", "b"} as its items, a number as one item); all
' else is skipped:
' - if (NAME == N or …) { … } else if (…) { … } else { … }, one level, on number variables,
' - NAME = N; NAME = {"a", …}; NAME = OTHER;
' - NAME = read_file ("PATH"); reads a .vdt table; read_file ("PATH", ATTR) reads a tree icon's
'   rule table (.rtb): a .vdt without its type line, typed by the list ATTR ("str", "int", "dbl"),
' - NAME = transform_assoc_rule (TABLE, TARGET); the association rules whose 結論 (items "列-値"
'   joined by "+") holds an item of the list TARGET, as a rule table in the layout of
'   stubs/data/ruletable.vdt: one Rule No a rule and item, one row a 前提 item,
' - dump_to_file (NAME, "PATH"); writes NAME's table to PATH,
' - the command between #begin and #end is run (backslashes read as slashes, an .exe through mono),
' - NAME = read_from_text_file("PATH"); reads the text of a file, and run_sql_on_db(ODBC, SQL)
'   runs it on the DSN, user and password of the list ODBC, through System.Data.Odbc.
' A failure is printed to the host's messages and makes run False.
Module HostScript
    Function run(ByVal host As VmsHost, ByVal scriptPath As String) As Boolean
        Dim lines() As String = File.ReadAllLines(scriptPath, Text.Encoding.GetEncoding("shift-jis"))
        Dim vars As New Dictionary(Of String, String())
        Dim skip, taken As Boolean
        Try
            For i As Integer = 0 To lines.Length - 1
                Dim line As String = lines(i).Trim
                Dim m As Match = Regex.Match(line, "^(\} else )?if \((.*)\) \{$")
                If m.Success Then
                    If m.Groups(1).Success AndAlso taken Then
                        skip = True
                    Else
                        taken = Regex.Matches(m.Groups(2).Value, "(\w+) == (\d+)").Cast(Of Match).Any(Function(c) vars(c.Groups(1).Value)(0) = c.Groups(2).Value)
                        skip = Not taken
                    End If
                    Continue For
                ElseIf line = "} else {" Then
                    skip = taken
                    Continue For
                ElseIf line = "}" Then
                    skip = False
                    Continue For
                ElseIf skip Then
                    Continue For
                End If

                m = Regex.Match(line, "^(\w+)\s*=\s*(?:(\d+)|(\w+)|\{(.*)\}|read_file\s*\(\s*""(.*?)""\s*(?:,\s*(\w+)\s*)?\)|transform_assoc_rule\s*\(\s*(\w+)\s*,\s*(\w+)\s*\)|read_from_text_file\(""(.*)""\))\s*;$")
                If m.Success Then
                    Dim value() As String
                    If m.Groups(2).Success Then
                        value = {m.Groups(2).Value}
                    ElseIf m.Groups(3).Success Then
                        value = vars(m.Groups(3).Value)
                    ElseIf m.Groups(4).Success Then
                        value = Regex.Matches(m.Groups(4).Value, """(.*?)""").Cast(Of Match).Select(Function(item) item.Groups(1).Value).ToArray
                    ElseIf m.Groups(5).Success Then
                        value = File.ReadAllLines(m.Groups(5).Value, Text.Encoding.UTF8)
                        If m.Groups(6).Success Then
                            Dim types As String = String.Join(vbTab, vars(m.Groups(6).Value).Select(Function(t) If(t = "str", "1", If(t = "int", "2", "3"))))
                            value = value.Take(1).Concat({types}).Concat(value.Skip(1)).ToArray
                        End If
                    ElseIf m.Groups(7).Success Then
                        value = transformAssocRule(vars(m.Groups(7).Value), vars(m.Groups(8).Value))
                    Else
                        value = {File.ReadAllText(m.Groups(9).Value, Text.Encoding.UTF8)}
                    End If
                    vars(m.Groups(1).Value) = value
                    Continue For
                End If

                m = Regex.Match(line, "^dump_to_file\s*\(\s*(\w+)\s*,\s*""(.*)""\s*\);")
                If m.Success Then
                    File.WriteAllLines(m.Groups(2).Value, vars(m.Groups(1).Value), New Text.UTF8Encoding(False))
                ElseIf line = "#begin" Then
                    If Not runCommand(host, lines(i + 1).Replace("\", "/")) Then Return False
                ElseIf line.StartsWith("run_sql_on_db(") Then
                    m = Regex.Match(line, "\((\w+),\s*(\w+)\)")
                    Dim odbc() As String = vars(m.Groups(1).Value).Select(Function(item) item.Substring(item.IndexOf("="c) + 1)).ToArray
                    Dim connection As New Odbc.OdbcConnectionStringBuilder
                    connection("DSN") = odbc(1)
                    connection("UID") = odbc(2)
                    connection("PWD") = odbc(3)
                    Using db As New Odbc.OdbcConnection(connection.ConnectionString),
                          command As New Odbc.OdbcCommand(vars(m.Groups(2).Value)(0), db)
                        db.Open()
                        command.ExecuteNonQuery()
                    End Using
                End If
            Next
            Return True
        Catch ex As Exception
            host.printMsgToVMS(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>The rules of an association table whose 結論 holds a target item, as rule-table lines.</summary>
    Private Function transformAssocRule(ByVal table() As String, ByVal target() As String) As String()
        Dim heads As List(Of String) = table(0).Split(ControlChars.Tab).ToList
        Dim premises, conclusions, confidence, support As Integer
        premises = heads.IndexOf("前提")
        conclusions = heads.IndexOf("結論")
        confidence = heads.IndexOf("信頼度")
        support = heads.IndexOf("サポート")
        Dim rules As New List(Of String) From {
            String.Join(vbTab, "Rule No", "列名", "パターン", "数値From", "数値To", "結論", "確信度", "サポート", "分岐変数・Leaf", "TreeNode番号"),
            String.Join(vbTab, "2", "1", "1", "3", "3", "1", "3", "3", "1", "2")}
        Dim ruleNo As Integer = 0
        For Each row As String In table.Skip(2)
            Dim f() As String = row.Split(ControlChars.Tab)
            For Each conclusion As String In f(conclusions).Split("+"c).Where(Function(item) target.Contains(item))
                ruleNo += 1
                For Each premise As String In f(premises).Split("+"c)
                    Dim dash As Integer = premise.IndexOf("-"c)
                    rules.Add(String.Join(vbTab, ruleNo, premise.Substring(0, dash), premise.Substring(dash + 1), "", "",
                                          conclusion.Substring(conclusion.IndexOf("-"c) + 1), f(confidence), f(support), "", ""))
                Next
            Next
        Next
        Return rules.ToArray
    End Function

    ''' <summary>Runs one command line ("program" args), an .exe through mono, in the user folder.</summary>
    Private Function runCommand(ByVal host As VmsHost, ByVal commandLine As String) As Boolean
        Dim m As Match = Regex.Match(commandLine, "^\s*(""[^""]*""|\S+)\s*(.*)$")
        Dim program As String = m.Groups(1).Value.Trim(""""c)
        Dim start As New ProcessStartInfo(program, m.Groups(2).Value)
        If program.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then start = New ProcessStartInfo("mono", """" & program & """ " & m.Groups(2).Value)
        start.UseShellExecute = False
        start.WorkingDirectory = host.systemUserRoot
        Using p As Process = Process.Start(start)
            p.WaitForExit()
            If p.ExitCode <> 0 Then host.printMsgToVMS(program & ": exit code " & p.ExitCode)
            Return p.ExitCode = 0
        End Using
    End Function
End Module
