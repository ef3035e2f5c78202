Namespace VRPCore

    ''' <summary>The host's flow as one R script.</summary>
    Public Class VRPNetwork

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Writes into the user folder one script: source of vrp.R, then the scripts that the R icons
        ''' kept beside their .ifo in the project folder (the folder of this icon's .ifo), in the order
        ''' they ran. path is the script written; False when there is nothing to export.
        ''' </summary>
        Public Function ExportPrjFlowToRScript(ByVal vmsObj As Object, ByRef path As String) As Boolean
            Try
                Dim prj As New DirectoryInfo(IO.Path.GetDirectoryName(vmsObj.getMyInfoFile().ToString()))
                Dim scripts() As FileInfo = prj.GetFiles("*.R").OrderBy(Function(f) f.LastWriteTimeUtc).ToArray()
                If scripts.Length = 0 Then Return False
                Dim sb As New StringBuilder
                sb.AppendLine("# R script of the flow in " & prj.FullName)
                sb.AppendLine("source(""" & IO.Path.Combine(vmsObj.systemCmd.ToString(), "vrp.R").Replace("\", "/") & """)")
                For Each f As FileInfo In scripts
                    sb.AppendLine().AppendLine("# " & f.Name)
                    sb.Append(File.ReadAllText(f.FullName, Encoding.UTF8))
                Next
                path = IO.Path.Combine(vmsObj.systemUserRoot.ToString(), prj.Name & ".R")
                File.WriteAllText(path, sb.ToString().Replace(vbCrLf, vbLf), New UTF8Encoding(False))
                Return True
            Catch ex As Exception
                VRPLog.file.errLn(ex.Message)
                Return False
            End Try
        End Function
    End Class

End Namespace
