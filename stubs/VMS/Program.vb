' The example host: starts one plug-in class on one input table the way the desktop host opens it.
'   mono VMS.exe <class full name> <input.vdt>
' The work folder <temp>/VMS/<class full name> is kept between starts.
Module Program
    <STAThread>
    Function Main(ByVal args() As String) As Integer
        Dim className As String = args(0)
        Dim host As New VmsHost(Path.Combine(Path.GetTempPath(), "VMS", className), "node", Path.GetFullPath(args(1)))
        Environment.SetEnvironmentVariable("PATH", host.systemCmd & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Assembly.LoadFrom(Path.Combine(host.systemCmd, className.Substring(0, className.LastIndexOf("."c)) & ".dll"))
        Dim icon As Object = CreateObject(className)
        If icon.GetType().GetMethod("initSet") Is Nothing Then
            icon.loadObject(host)
            icon.ShowDialog()
        Else
            If icon.GetType().GetMethod("checkLicense") IsNot Nothing Then
                Dim rc As Integer = icon.checkLicense("Visual R Platform,Visual R Platform Runtime", host)
                If rc <> 0 Then Return rc
            End If
            icon.initSet(host)
            If icon.loadObject(host) Then icon.show()
        End If
        Return If(host.runIsOk, 0, 1)
    End Function
End Module
