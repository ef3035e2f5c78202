' Stand-in of the host's script engine (placeholder until written).
Module HostScript
    Function run(ByVal host As VmsHost, ByVal scriptPath As String) As Boolean
        Return False
    End Function
End Module
