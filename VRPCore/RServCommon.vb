Namespace RServCommon

    ''' <summary>Type codes of a table column, as in the .vdt files: 1 string/factor, 2 integer, 3 real.</summary>
    Public Enum RSTYPE As Integer
        factor = 1
        [integer] = 2
        real = 3
    End Enum

    ''' <summary>The answer of the R server to one piece of R code: whether it ran, and what it printed.</summary>
    Public Class RCallResult
        Public Property Succeeded As Boolean
        Public Property Output As String = ""
    End Class

End Namespace
