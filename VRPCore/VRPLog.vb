Namespace VRPCore

    ''' <summary>
    ''' Error log: errLn writes to the log file and, after init, to the host's message window.
    ''' VRPLog.file writes the log file alone (VRPCore.log in the temp folder); it needs no init.
    ''' </summary>
    Public Class VRPLog
        Private Shared _vmsObj As Object

        Public Shared Sub init(ByVal vmsObj As Object)
            _vmsObj = vmsObj
            file.init()
        End Sub

        Public Shared Sub errLn(ByVal msg As String)
            file.errLn(msg)
            If _vmsObj IsNot Nothing Then _vmsObj.printMsgToVMS("[ERROR] " & msg)
        End Sub

        Public Class file
            Public Shared ReadOnly path As String = IO.Path.Combine(IO.Path.GetTempPath(), "VRPCore.log")

            Public Shared Sub init()
                printLn("---- process " & Process.GetCurrentProcess().Id)
            End Sub

            Public Shared Sub errLn(ByVal msg As String)
                printLn("[ERROR] " & msg)
            End Sub

            Public Shared Sub printLn(ByVal msg As String)
                Try
                    IO.File.AppendAllText(path, Date.Now.ToString("yyyy-MM-dd HH:mm:ss ") & msg & Environment.NewLine, New UTF8Encoding(False))
                Catch
                End Try
            End Sub
        End Class
    End Class

    ''' <summary>A message box over the active dialog. style takes the MsgBoxStyle buttons and icon.</summary>
    Public Class Msg
        Public Shared Function Show(ByVal text As String, ByVal style As Integer, ByVal owner As IWin32Window) As DialogResult
            If owner Is Nothing Then owner = Form.ActiveForm
            Return MessageBox.Show(owner, text, Application.ProductName, CType(style And 7, MessageBoxButtons), CType(style And &H70, MessageBoxIcon))
        End Function
    End Class

End Namespace
