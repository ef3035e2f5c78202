Namespace VRPCore

    ''' <summary>
    ''' An icon's .ifo file: one entry a line, the key then its values, tab-separated, with "\", tab,
    ''' CR and LF escaped, so what is saved loads back the same.
    ''' </summary>
    Public Class IFOFile
        Private ReadOnly _keys As New List(Of String)
        Private ReadOnly _values As New List(Of String())

        Public Function load(ByVal path As String) As Boolean
            If Not File.Exists(path) Then Return False
            _keys.Clear()
            _values.Clear()
            For Each line As String In File.ReadAllLines(path, Encoding.UTF8)
                Dim fields() As String = line.Split(ControlChars.Tab)
                _keys.Add(unescape(fields(0)))
                _values.Add(fields.Skip(1).Select(AddressOf unescape).ToArray())
            Next
            Return True
        End Function

        ''' <summary>The values of the first entry named key, or Nothing when there is none.</summary>
        Public Function getValues(ByVal key As String) As IFOValues
            Dim i As Integer = _keys.IndexOf(key)
            If i < 0 Then Return Nothing
            Return New IFOValues(_values(i))
        End Function

        ''' <summary>
        ''' values is one String, a String() or nothing. quote marks values that hold R code; the
        ''' escaping keeps every value as it is, so it changes nothing in this form.
        ''' </summary>
        Public Sub addEntry(ByVal key As String, Optional ByVal values As Object = Nothing, Optional ByVal quote As Boolean = False)
            _keys.Add(key)
            If values Is Nothing Then
                _values.Add(New String() {})
            ElseIf TypeOf values Is String() Then
                _values.Add(CType(values, String()))
            Else
                _values.Add(New String() {CStr(values)})
            End If
        End Sub

        Public Function save(ByVal path As String) As Boolean
            Try
                Dim lines As New List(Of String)
                For i As Integer = 0 To _keys.Count - 1
                    lines.Add(String.Join(ControlChars.Tab, New String() {escape(_keys(i))}.Concat(_values(i).Select(AddressOf escape))))
                Next
                File.WriteAllLines(path, lines, New UTF8Encoding(False))
                Return True
            Catch ex As Exception
                VRPLog.file.errLn(ex.Message)
                Return False
            End Try
        End Function

        Private Shared Function escape(ByVal s As String) As String
            If s Is Nothing Then Return ""
            Return s.Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
        End Function

        Private Shared Function unescape(ByVal s As String) As String
            Return RegularExpressions.Regex.Replace(s, "\\(.)",
                Function(m) If(m.Value = "\t", vbTab, If(m.Value = "\r", vbCr, If(m.Value = "\n", vbLf, m.Groups(1).Value))))
        End Function
    End Class

    ''' <summary>The values of one .ifo entry.</summary>
    Public Class IFOValues
        Private ReadOnly _values() As String

        Public Sub New(ByVal values() As String)
            _values = values
        End Sub

        Public ReadOnly Property count As Integer
            Get
                Return _values.Length
            End Get
        End Property

        Public Function value(ByVal i As Integer) As String
            Return _values(i)
        End Function
    End Class

End Namespace
