' Stand-in for the desktop host that loads the plug-ins. It is not the host: it holds only the
' members that the plug-ins call late-bound, and does their part on plain files in one work folder
' (the node's .ifo, its output .vdt files, a temp and a user folder).
Public Class VmsHost
    Private ReadOnly _work As String
    Private ReadOnly _node As String
    Private ReadOnly _inputs As String()
    Private _pending As New VRPCore.IFOFile
    Private ReadOnly _flow As New VmsPrjFlow
    Private _help As String = ""

    Public runIsOk As Boolean
    Public m_calledFromSysProc As Boolean
    Public myCaptionName As String

    ''' <summary>The host for node nodeName in workFolder, fed by the given input .vdt files.</summary>
    Public Sub New(ByVal workFolder As String, ByVal nodeName As String, ByVal ParamArray inputVdtFiles() As String)
        _work = workFolder
        _node = nodeName
        _inputs = inputVdtFiles
        myCaptionName = nodeName
        Directory.CreateDirectory(systemTemp)
        Directory.CreateDirectory(systemUserRoot)
    End Sub

    Public ReadOnly Property systemRoot As String
        Get
            Return _work
        End Get
    End Property

    ''' <summary>The folder of VMS.exe, where the converter and the R server stand-in lie.</summary>
    Public ReadOnly Property systemCmd As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
        End Get
    End Property

    Public ReadOnly Property systemUserRoot As String
        Get
            Return Path.Combine(_work, "user")
        End Get
    End Property

    Public ReadOnly Property systemTemp As String
        Get
            Return Path.Combine(_work, "temp")
        End Get
    End Property

    Public ReadOnly Property m_ifoFile As String
        Get
            Return Path.Combine(_work, _node & ".ifo")
        End Get
    End Property

    Public Function getMyInfoFile() As String
        Return m_ifoFile
    End Function

    Public Function getInputVdtFile(ByVal i As Integer) As String
        If i < _inputs.Length Then Return _inputs(i)
        Return ""
    End Function

    ''' <summary>Output 0 is node.vdt beside node.ifo; output i is node_i.vdt.</summary>
    Public Function getOutputVdtFile(ByVal i As Integer) As String
        Return Path.Combine(_work, _node & If(i = 0, "", "_" & i) & ".vdt")
    End Function

    Public Function getATempFileName() As String
        Return Path.Combine(systemTemp, "tmp" & Guid.NewGuid().ToString("N").Substring(0, 12))
    End Function

    Public Function getOneTempFile() As String
        Return getATempFileName()
    End Function

    Public Sub setIOInfo(ByVal nIn As Integer, ByVal inNames As Object, ByVal inChangeable As Boolean, ByVal nOut As Integer,
                         ByVal outNames As Object, ByVal outChangeable As Boolean, ByVal icon As String, ByVal helpContext As String)
        _help = helpContext
    End Sub

    Public Sub setIOInfo_v2(ByVal nIn As Integer, ByVal inNames As Object, ByVal inChangeable As Boolean, ByVal nOut As Integer,
                            ByVal outNames As Object, ByVal outChangeable As Boolean, ByVal icon As String, ByVal helpContext As String,
                            ByVal helpFile As String)
        _help = helpFile & "#" & helpContext
    End Sub

    Public Sub setIOInfoS(ByVal nIn As Integer, ByVal inNames As Object, ByVal inChangeable As Boolean, ByVal nOut As Integer,
                          ByVal outNames As Object, ByVal outChangeable As Boolean)
    End Sub

    Public Sub printMsgToVMS(ByVal msg As String)
        Console.WriteLine(msg)
    End Sub

    Public Sub prtMessage(ByVal msg As String)
        Console.WriteLine(msg)
    End Sub

    Public Sub showHelp(ByVal hwnd As Integer)
        Console.WriteLine("help: " & _help)
    End Sub

    Public Function getVmsPrjFlow(ByVal nodeKey As Short) As VmsPrjFlow
        Return _flow
    End Function

    ' ---- data sheets: the input .vdt files ----

    Private Function readVdt(ByVal idx As Integer) As String()
        Return File.ReadAllLines(getInputVdtFile(idx), Text.Encoding.UTF8)
    End Function

    Public Function getDataSheetSize(ByVal idx As Integer, ByRef nCol As Integer, ByRef nRow As Integer) As Boolean
        If Not File.Exists(getInputVdtFile(idx)) Then Return False
        Dim lines() As String = readVdt(idx)
        nCol = lines(0).Split(ControlChars.Tab).Length
        nRow = lines.Length - 2
        Return True
    End Function

    Public Function getDataSheetInfo(ByVal idx As Integer, ByVal nRow As Integer, ByVal nCol As Integer,
                                     ByRef colNames() As String, ByRef colTypes() As Short) As Boolean
        If Not File.Exists(getInputVdtFile(idx)) Then Return False
        Dim lines() As String = readVdt(idx)
        Dim names() As String = lines(0).Split(ControlChars.Tab)
        Dim types() As String = lines(1).Split(ControlChars.Tab)
        For i As Integer = 0 To Math.Min(nCol, names.Length) - 1
            colNames(i) = names(i)
            colTypes(i) = Short.Parse(types(i))
        Next
        Return True
    End Function

    ''' <summary>The texts of column startNo (0-based) of a .vdt, one a row.</summary>
    Public Sub getColStrInfo(ByVal vdtPath As String, ByVal startNo As Integer, ByRef colNo As Integer, ByRef values() As String)
        Dim lines() As String = File.ReadAllLines(vdtPath, Text.Encoding.UTF8)
        ReDim values(lines.Length - 3)
        For r As Integer = 2 To lines.Length - 1
            values(r - 2) = lines(r).Split(ControlChars.Tab)(startNo)
        Next
        colNo = startNo
    End Sub

    ' ---- the node's .ifo, in the form of VRPCore.IFOFile ----

    Public Function readInfoMsg(ByVal key As String, ByRef value As String) As Boolean
        Dim ifo As New VRPCore.IFOFile
        If Not ifo.load(m_ifoFile) Then Return False
        Dim values As VRPCore.IFOValues = ifo.getValues(key)
        If values Is Nothing Then Return False
        value = If(values.count > 0, values.value(0), "")
        Return True
    End Function

    Public Sub writeInfoMsg(ByVal key As String, ByVal value As String)
        _pending.addEntry(key, value)
    End Sub

    ''' <summary>Writes the entries given since the last close, then one line an input ("input1=a,1,b,2").</summary>
    Public Sub writeInfoMsgClose(ByVal nInputs As Integer, ByVal inputs() As String)
        For i As Integer = 0 To nInputs - 1
            Dim eq As Integer = inputs(i).IndexOf("="c)
            writeInfoMsg(inputs(i).Substring(0, eq), inputs(i).Substring(eq + 1))
        Next
        Dim saved As Boolean = _pending.save(m_ifoFile)
        _pending = New VRPCore.IFOFile
        If Not saved Then Throw New IOException("cannot write " & m_ifoFile)
    End Sub

    ''' <summary>The host's script engine, in the plain stand-in of HostScript.</summary>
    Public Function runMyScript(ByVal scriptPath As String, ByVal title As String) As Boolean
        Return HostScript.run(Me, scriptPath)
    End Function
End Class

''' <summary>Stand-in of the host's flow object: it records and prints the views it is asked to close.</summary>
Public Class VmsPrjFlow
    Public ReadOnly closedViews As New List(Of Integer)

    Public Sub close_view_object(ByVal nodeKey As Integer)
        closedViews.Add(nodeKey)
        Console.WriteLine("close_view_object " & nodeKey)
    End Sub
End Class
