Namespace VRPCore

    ''' <summary>
    ''' The icons' link to R. One R server (RServer.R, run by Rscript) serves the whole process: it
    ''' reads R code on its standard input and answers on its standard output, and its objects live
    ''' until the process ends. An icon variable is bound to the R object named after its .vdt file:
    ''' "vdt_" + the path without extension, every character but [A-Za-z0-9] turned to "_"; the
    ''' icon's result object is "vrp_" + the same name of the icon's own .vdt.
    ''' </summary>
    Public Class RUtils
        Private Const END_MARK As String = "#@VRP-END@#"
        Private Const OK_MARK As String = "#@VRP-OK@#"
        Private Const ERROR_MARK As String = "#@VRP-ERROR@#"

        Private Shared _rscript As String
        Private Shared _server As Process
        Private Shared _serverIn As StreamWriter
        Private Shared _userFolder As String

        Private ReadOnly _vmsObj As Object

        Public Sub New(ByVal vmsObj As Object)
            _vmsObj = vmsObj
        End Sub

        Public Function getIfoPath() As String
            Return _vmsObj.getMyInfoFile().ToString().Replace("\", "/")
        End Function

        Public Sub printMsgToVMS(ByVal msg As String)
            _vmsObj.printMsgToVMS(msg)
        End Sub

        ' ---- the R server ----

        ''' <summary>Finds Rscript on the PATH; False when there is none.</summary>
        Public Function setupRSrvCh() As Boolean
            If _rscript Is Nothing Then
                For Each dir As String In Environment.GetEnvironmentVariable("PATH").Split(Path.PathSeparator)
                    For Each name As String In {"Rscript", "Rscript.exe"}
                        If _rscript Is Nothing AndAlso File.Exists(Path.Combine(dir, name)) Then _rscript = Path.Combine(dir, name)
                    Next
                Next
            End If
            Return _rscript IsNot Nothing
        End Function

        ''' <summary>The process id of the R server, 0 when none runs.</summary>
        Public ReadOnly Property RSrvCh As Integer
            Get
                If _server Is Nothing OrElse _server.HasExited Then Return 0
                Return _server.Id
            End Get
        End Property

        ''' <summary>
        ''' Starts RServer.R of cmdFolder, working in userFolder, unless it runs already (then it only
        ''' moves to userFolder), and checks that it answers.
        ''' </summary>
        Public Function connectRServerAlways(ByVal cmdFolder As String, ByVal userFolder As String) As Boolean
            If RSrvCh = 0 Then
                If Not setupRSrvCh() Then Return False
                Dim psi As New ProcessStartInfo(_rscript, "--vanilla """ & Path.Combine(cmdFolder, "RServer.R") & """")
                psi.WorkingDirectory = userFolder
                psi.UseShellExecute = False
                psi.RedirectStandardInput = True
                psi.RedirectStandardOutput = True
                psi.StandardOutputEncoding = New UTF8Encoding(False)
                psi.EnvironmentVariables("LANG") = "C.UTF-8"
                psi.EnvironmentVariables("LC_ALL") = "C.UTF-8"
                Try
                    _server = Process.Start(psi)
                Catch ex As Exception
                    VRPLog.file.errLn(ex.Message)
                    Return False
                End Try
                _serverIn = New StreamWriter(_server.StandardInput.BaseStream, New UTF8Encoding(False))
                _userFolder = userFolder
            ElseIf _userFolder <> userFolder Then
                If Not send("setwd(" & rStr(userFolder) & ")", "").Succeeded Then Return False
                _userFolder = userFolder
            End If
            Return send("invisible(TRUE)", "").Succeeded
        End Function

        ''' <summary>
        ''' Runs R code on the server (started with the host's folders if none runs). The output is
        ''' printed to the host when showOutput; an R error gives Succeeded False and goes to the
        ''' host's message window, and the server goes on.
        ''' </summary>
        Public Function runScript(ByVal script As String, ByVal RObjName As String, ByVal showOutput As Boolean) As RServCommon.RCallResult
            If RSrvCh = 0 AndAlso Not connectRServerAlways(_vmsObj.systemCmd.ToString(), _vmsObj.systemUserRoot.ToString()) Then
                printMsgToVMS("[ERROR] Rサーバーに接続できません")
                Return New RServCommon.RCallResult
            End If
            Dim result As RServCommon.RCallResult = send(script, RObjName)
            If showOutput AndAlso result.Succeeded AndAlso result.Output <> "" Then printMsgToVMS(result.Output)
            Return result
        End Function

        ''' <summary>Writes the code and the end marker, then reads the output up to the status marker.</summary>
        Private Function send(ByVal script As String, ByVal RObjName As String) As RServCommon.RCallResult
            Dim out As New StringBuilder
            Dim status As String = Nothing
            Try
                _serverIn.Write(script.Replace(vbCr, "") & vbLf & END_MARK & vbLf)
                _serverIn.Flush()
                Do
                    Dim line As String = _server.StandardOutput.ReadLine()
                    If line Is Nothing Then Exit Do
                    ' The marker may follow output that did not end its line, as cat() leaves it.
                    If line.EndsWith(OK_MARK) OrElse line.EndsWith(ERROR_MARK) Then
                        status = line.Substring(line.LastIndexOf("#@VRP-"))
                        If line.Length > status.Length Then out.AppendLine(line.Substring(0, line.Length - status.Length))
                        Exit Do
                    End If
                    out.AppendLine(line)
                Loop
            Catch ex As IOException
                out.AppendLine(ex.Message)
            End Try
            Dim result As New RServCommon.RCallResult With {.Output = out.ToString(), .Succeeded = (status = OK_MARK)}
            If Not result.Succeeded Then
                printMsgToVMS(String.Format("[ERROR] R{0}: {1}", If(RObjName = "", "", " (" & RObjName & ")"),
                                            If(status Is Nothing, "Rサーバーが終了しました " & result.Output, result.Output)))
            End If
            Return result
        End Function

        ' ---- icon variables ----

        Private Shared Function rName(ByVal vdtPath As String) As String
            Dim p As String = Path.ChangeExtension(vdtPath.Replace("\", "/"), Nothing)
            Return RegularExpressions.Regex.Replace(p, "[^A-Za-z0-9]", "_")
        End Function

        Private Shared Function rStr(ByVal s As String) As String
            Return """" & s.Replace("\", "\\").Replace("""", "\""") & """"
        End Function

        Private Sub setRObjName(ByVal vars As IconVars)
            vars.RObjName = "vrp_" & rName(Path.ChangeExtension(getIfoPath(), ".vdt"))
        End Sub

        ''' <summary>Binds each input to the R object of its .vdt; an input that R lacks is read from the .vdt.</summary>
        Public Function setupInputIconVars(ByVal vars As IconVars) As Boolean
            setRObjName(vars)
            For k As Integer = 0 To vars.i.count - 1
                Dim vdt As String = _vmsObj.getInputVdtFile(k).ToString()
                If vdt = "" Then Return False
                vars.i.bind(k, "vdt_" & rName(vdt), vdt)
                If Not runScript(String.Format("invisible(vrp.bindVdt({0}, {1}))", rStr(vars.i.objNames(k)), rStr(vdt)), "", False).Succeeded Then Return False
            Next
            Return True
        End Function

        Public Function setupOutputIconVars(ByVal vars As IconVars) As Boolean
            setRObjName(vars)
            For k As Integer = 0 To vars.o.count - 1
                Dim vdt As String = _vmsObj.getOutputVdtFile(k).ToString()
                vars.o.bind(k, "vdt_" & rName(vdt), vdt)
            Next
            Return True
        End Function

        ''' <summary>
        ''' Binds the outputs for a view. With loadResult, R must hold the result object: when it
        ''' lacks it, it is rebuilt from the output .vdt files; False when they are missing.
        ''' </summary>
        Public Function setupOutputIconVarsGUI(ByVal vars As IconVars, ByVal loadResult As Boolean) As Boolean
            setupOutputIconVars(vars)
            If Not loadResult Then Return True
            Dim parts As New List(Of String)
            For k As Integer = 0 To vars.o.count - 1
                If Not File.Exists(vars.o.vdtFiles(k)) Then Return False
                parts.Add(String.Format("{0} = vrp.bindVdt({1}, {2})", vars.o.names(k), rStr(vars.o.objNames(k)), rStr(vars.o.vdtFiles(k))))
            Next
            Return runScript(String.Format("if (!exists({0})) assign({0}, list({1}))", rStr(vars.RObjName), String.Join(", ", parts)), "", False).Succeeded
        End Function

        Public Function setupIconVars(ByVal vars As IconVars) As Boolean
            Return setupInputIconVars(vars) AndAlso setupOutputIconVars(vars)
        End Function

        Public Function getClassName(ByVal vars As IconVars, ByVal idx As Integer, ByRef className As String) As Boolean
            Dim result As RServCommon.RCallResult = runScript(String.Format("cat(class({0})[1])", vars.i.objNames(idx)), "", False)
            className = result.Output.Trim()
            Return result.Succeeded
        End Function

        ''' <summary>Rows, columns, column names and RSTYPE codes of input idx (no columns when it is no table).</summary>
        Public Function getRDfInfo(ByVal vars As IconVars, ByVal idx As Integer, ByRef nRow As Integer, ByRef nCol As Integer,
                                   ByRef names() As String, ByRef types() As Integer, ByVal showOutput As Boolean) As Boolean
            Dim result As RServCommon.RCallResult = runScript(String.Format("vrp.dfInfo({0})", vars.i.objNames(idx)), "", showOutput)
            If Not result.Succeeded Then Return False
            Dim lines() As String = result.Output.TrimEnd().Split({vbLf, vbCrLf}, StringSplitOptions.None)
            Dim size() As String = lines(0).Split(ControlChars.Tab)
            nRow = Integer.Parse(size(0))
            nCol = Integer.Parse(size(1))
            ReDim names(nCol - 1)
            ReDim types(nCol - 1)
            For c As Integer = 0 To nCol - 1
                Dim fields() As String = lines(c + 1).Split(ControlChars.Tab)
                names(c) = fields(0)
                types(c) = Integer.Parse(fields(1))
            Next
            Return True
        End Function

        Public Function DataTypeI2S(ByVal type As Integer) As String
            Select Case type
                Case RServCommon.RSTYPE.factor
                    Return "文字列"
                Case RServCommon.RSTYPE.integer
                    Return "整数"
                Case RServCommon.RSTYPE.real
                    Return "実数"
            End Select
            Return ""
        End Function

        ' ---- the input recorded in the .ifo: "input1", then name and type code of each column ----

        Private Function inputInfo(ByVal vars As IconVars, ByVal idx As Integer) As String()
            Dim nRow, nCol As Integer
            Dim names() As String = Nothing
            Dim types() As Integer = Nothing
            If Not getRDfInfo(vars, idx, nRow, nCol, names, types, False) Then Return Nothing
            Return names.SelectMany(Function(n, c) {n, types(c).ToString()}).ToArray()
        End Function

        Public Sub addInputInfoToIfo(ByVal ifo As IFOFile, ByVal vars As IconVars)
            For k As Integer = 0 To vars.i.count - 1
                ifo.addEntry("input" & (k + 1), inputInfo(vars, k))
            Next
        End Sub

        ''' <summary>True when the .ifo records the columns and types of the current inputs.</summary>
        Public Function checkInputInfoOfIfo(ByVal ifoPath As String, ByVal vars As IconVars) As Boolean
            Dim ifo As New IFOFile
            If Not ifo.load(ifoPath) Then Return False
            For k As Integer = 0 To vars.i.count - 1
                Dim saved As IFOValues = ifo.getValues("input" & (k + 1))
                Dim now() As String = inputInfo(vars, k)
                If saved Is Nothing OrElse now Is Nothing OrElse saved.count <> now.Length Then Return False
                For c As Integer = 0 To now.Length - 1
                    If saved.value(c) <> now(c) Then Return False
                Next
            Next
            Return True
        End Function

        ' ---- the generated script ----

        ''' <summary>The lines inside local({...}) that bind the inputs; an input absent in R is read from its .vdt.</summary>
        Public Function genInVarWrapScript(ByVal vars As IconVars) As String
            Dim script As String = ControlChars.Tab & "# input" & vbNewLine
            For k As Integer = 0 To vars.i.count - 1
                script += String.Format("{0}{1} = vrp.bindVdt({2}, {3})", ControlChars.Tab, vars.i.names(k), rStr(vars.i.objNames(k)), rStr(vars.i.vdtFiles(k))) & vbNewLine
            Next
            Return script
        End Function

        ''' <summary>The lines that keep each output element and the result object in R's global environment.</summary>
        Public Function genOutVarWrapScript(ByVal vars As IconVars) As String
            Dim script As String = ControlChars.Tab & "# output" & vbNewLine
            For k As Integer = 0 To vars.o.count - 1
                script += String.Format("{0}assign({1}, {2}[[{3}]], envir = globalenv())", ControlChars.Tab, rStr(vars.o.objNames(k)), vars.RObjName, rStr(vars.o.names(k))) & vbNewLine
            Next
            script += String.Format("{0}assign({1}, {2}, envir = globalenv())", ControlChars.Tab, rStr(vars.RObjName), vars.RObjName) & vbNewLine
            Return script
        End Function

        ''' <summary>Keeps the script beside the .ifo, as .R; the flow's export collects these.</summary>
        Public Sub writeScriptForDebug(ByVal script As String)
            Try
                File.WriteAllText(Path.ChangeExtension(getIfoPath(), ".R"), script, New UTF8Encoding(False))
            Catch ex As Exception
                VRPLog.file.errLn(ex.Message)
            End Try
        End Sub

        Public Function writeVdtForOutVars(ByVal vars As IconVars) As Boolean
            For k As Integer = 0 To vars.o.count - 1
                If Not runScript(String.Format("vrp.writeVdt({0}, {1})", vars.o.objNames(k), rStr(vars.o.vdtFiles(k))), "", False).Succeeded Then Return False
            Next
            Return True
        End Function

        ''' <summary>Removes the R objects of the icon whose output 0 is vdt: its result object and its outputs.</summary>
        Public Function removeRDataByVdt2(ByVal vdt As String) As Boolean
            Dim name As String = rName(vdt)
            Return runScript(String.Format("rm(list = ls(globalenv(), pattern = ""^(vrp_{0}|vdt_{0}(_[0-9]+)?)$""), envir = globalenv())", name), "", False).Succeeded
        End Function
    End Class

End Namespace
