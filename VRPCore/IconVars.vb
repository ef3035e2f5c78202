Namespace VRPCore

    ''' <summary>
    ''' An icon's input and output variables. Each variable has its name in the generated script and,
    ''' once RUtils has bound it, its R object and .vdt file. RObjName is the icon's result object.
    ''' </summary>
    Public Class IconVars

        ''' <summary>
        ''' Keeps three parallel lists of equal length, so entry k of names, objNames and vdtFiles
        ''' all describe the same variable; addVar, clear and copyFrom change all three together.
        ''' </summary>
        Public Class VarList
            Private ReadOnly _names As New List(Of String)
            Friend ReadOnly objNames As New List(Of String)
            Friend ReadOnly vdtFiles As New List(Of String)

            Public Property changable As Boolean

            Public ReadOnly Property count As Integer
                Get
                    Return _names.Count
                End Get
            End Property

            ''' <summary>
            ''' Returns a fresh copy on each call, so callers cannot change the list, and the loops
            ''' in print rebuild it on every turn.
            ''' </summary>
            Public ReadOnly Property names As String()
                Get
                    Return _names.ToArray()
                End Get
            End Property

            Public Sub clear()
                _names.Clear()
                objNames.Clear()
                vdtFiles.Clear()
            End Sub

            ''' <summary>
            ''' Appends empty object and file names so that bind can later fill slot k by index;
            ''' binding an index that was never added throws.
            ''' </summary>
            Public Sub addVar(ByVal name As String)
                _names.Add(name)
                objNames.Add("")
                vdtFiles.Add("")
            End Sub

            Friend Sub bind(ByVal i As Integer, ByVal objName As String, ByVal vdtFile As String)
                objNames(i) = objName
                vdtFiles(i) = vdtFile
            End Sub

            ''' <summary>
            ''' Clears first so that the copy replaces, rather than appends to, what this list held.
            ''' </summary>
            Friend Sub copyFrom(ByVal src As VarList)
                clear()
                _names.AddRange(src._names)
                objNames.AddRange(src.objNames)
                vdtFiles.AddRange(src.vdtFiles)
                changable = src.changable
            End Sub
        End Class

        ''' <summary>
        ''' i holds the inputs and o the outputs; both are read-only fields, so copies go through
        ''' copyFrom rather than reassignment.
        ''' </summary>
        Public ReadOnly i As New VarList
        Public ReadOnly o As New VarList
        Public Property RObjName As String = ""

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies the contents into this object's own lists, so later bind or addVar calls on
        ''' either object leave the other unchanged.
        ''' </summary>
        Public Sub New(ByVal src As IconVars)
            i.copyFrom(src.i)
            o.copyFrom(src.o)
            RObjName = src.RObjName
        End Sub

        ''' <summary>Writes the variables and their R objects to the log file.</summary>
        Public Sub print(Optional ByVal title As String = "")
            VRPLog.file.printLn(title & " RObjName=" & RObjName)
            For k As Integer = 0 To i.count - 1
                VRPLog.file.printLn(String.Format("  in  {0} = {1} ({2})", i.names(k), i.objNames(k), i.vdtFiles(k)))
            Next
            For k As Integer = 0 To o.count - 1
                VRPLog.file.printLn(String.Format("  out {0} = {1} ({2})", o.names(k), o.objNames(k), o.vdtFiles(k)))
            Next
        End Sub
    End Class

End Namespace
