' Plain stand-in of the host's script engine (VmsHost.runMyScript); it is not the engine. It reads
' the Shift-JIS script and carries out only these lines, in order; all else is skipped:
' - dump_to_file (NAME, "PATH"); writes the input table (data sheet 0) to PATH,
' - the command between #begin and #end is run (backslashes read as slashes, an .exe through mono),
' - run_sql_on_db runs the SQL file named in read_from_text_file("...") on the DSN, user and
'   password of odbc_def, through System.Data.Odbc.
' A failure is printed to the host's messages and makes run False.
Module HostScript
    Function run(ByVal host As VmsHost, ByVal scriptPath As String) As Boolean
        Dim lines() As String = File.ReadAllLines(scriptPath, Text.Encoding.GetEncoding("shift-jis"))
        Dim odbc As Match = Nothing
        Dim sqlFile As String = ""
        Try
            For i As Integer = 0 To lines.Length - 1
                Dim line As String = lines(i).Trim
                Dim m As Match = Regex.Match(line, "^dump_to_file\s*\(\s*\w+\s*,\s*""(.*)""\s*\);")
                If m.Success Then
                    File.Copy(host.getInputVdtFile(0), m.Groups(1).Value, True)
                ElseIf line = "#begin" Then
                    If Not runCommand(host, lines(i + 1).Replace("\", "/")) Then Return False
                ElseIf line.StartsWith("odbc_def=") Then
                    odbc = Regex.Match(line, """DSN=(.*?)"", ""User ID=(.*?)"", ""Password=(.*?)""}")
                ElseIf line.StartsWith("sql=read_from_text_file(") Then
                    sqlFile = Regex.Match(line, "\(""(.*)""\)").Groups(1).Value
                ElseIf line.StartsWith("run_sql_on_db(") Then
                    Dim connection As New Odbc.OdbcConnectionStringBuilder
                    connection("DSN") = odbc.Groups(1).Value
                    connection("UID") = odbc.Groups(2).Value
                    connection("PWD") = odbc.Groups(3).Value
                    Using db As New Odbc.OdbcConnection(connection.ConnectionString),
                          command As New Odbc.OdbcCommand(File.ReadAllText(sqlFile, Text.Encoding.UTF8), db)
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
