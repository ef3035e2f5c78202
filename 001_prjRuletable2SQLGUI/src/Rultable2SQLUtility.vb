' Inspects data sheets through the host object in m_vmsObj, which must be assigned first; each
' check gives False or -1 when it is Nothing or a host call fails. Every sheet check asks for the
' size, then fills the shared column-name and column-type arrays, so those arrays hold the sheet
' queried last. InputVdtProperty matches a sheet against the layout signatures in RuletableCommon,
' and ArrayUnique gathers distinct trimmed tokens from delimited strings.
Option Explicit On

Module Rultable2SQLUtility

    Public m_vmsObj As Object = Nothing
    Private colTypes() As Short
    Private nRow As Integer
    Private nCol As Integer

    Private colNames() As String
    Private maxRow As Integer
    Public Function Hasカテゴリ(ByVal idx As Integer) As Boolean
        Dim iCol As Integer
        If m_vmsObj Is Nothing Then Return False
        If m_vmsObj.getDataSheetSize(idx, nCol, nRow) = False Then Return False

        ReDim colNames(nCol)
        ReDim colTypes(nCol)

        If m_vmsObj.getDataSheetInfo(idx, nRow, nCol, colNames, colTypes) = False Then Return False

        ' One column of type 1 is enough, and a sheet with no columns returns False.
        For iCol = 0 To nCol - 1
            If colTypes(iCol) = 1 Then Return True
        Next
        Return False
    End Function

    Public Function Has連続値(ByVal idx As Integer) As Boolean
        Dim iCol As Integer
        If m_vmsObj Is Nothing Then Return False
        If m_vmsObj.getDataSheetSize(idx, nCol, nRow) = False Then Return False

        ReDim colNames(nCol)
        ReDim colTypes(nCol)

        If m_vmsObj.getDataSheetInfo(idx, nRow, nCol, colNames, colTypes) = False Then Return False

        For iCol = 0 To nCol - 1
            If colTypes(iCol) <> 1 Then Return True
        Next
        Return False
    End Function

    Public Function InputVdtProperty(ByVal idx As Integer) As Integer
        Dim icol As Integer

        Dim strType As String = ""

        If m_vmsObj Is Nothing Then Return -1

        If m_vmsObj.getDataSheetSize(idx, nCol, nRow) = False Then Return -1

        ReDim colNames(nCol)
        ReDim colTypes(nCol)

        If m_vmsObj.getDataSheetInfo(idx, nRow, nCol, colNames, colTypes) = False Then Return -1

        ' Only the first 13 columns enter the signature, so columns after the thirteenth never
        ' affect the match.
        If nCol > 13 Then nCol = 13
        For icol = 0 To nCol - 1
            ' Any name containing 結論. collapses to that prefix, so a column named 結論.A of type 2
            ' adds 結論.2 whatever its suffix.
            If colNames(icol).IndexOf("結論.") >= 0 Then
                strType = strType & "結論." & colTypes(icol).ToString
            Else
                strType = strType & colNames(icol) & colTypes(icol).ToString
            End If
        Next
        If strType = typeOfTreeRandomForest Then Return 1
        If strType = typeOfDecisionTree Then Return 2
        If strType = typeOfクラスアソシエーション Then Return 3
        If strType = typeOfアソシエーション分析 Then Return 4
        If strType = typeOfRuletable Then Return 5
        Return -1
    End Function
    Public Function Is連続値状態記述テーブル(ByVal idx As Integer, Optional ByVal obsCol As Integer = -1) As Boolean
        Dim iCol As Integer
        If m_vmsObj Is Nothing Then Return False
        If m_vmsObj.getDataSheetSize(idx, nCol, nRow) = False Then Return False

        ReDim colNames(nCol)
        ReDim colTypes(nCol)
        If m_vmsObj.getDataSheetInfo(idx, nRow, nCol, colNames, colTypes) = False Then Return False
        ' With a positive obsCol the sheet needs at least 2 + 2 * obsCol columns, for example 8
        ' when obsCol is 3, and the default of -1 skips this check.
        If obsCol > 0 And nCol < 2 + 2 * obsCol Then Return False
        For iCol = 0 To nCol - 1
            If colTypes(iCol) = 1 Then Return False
        Next

        Return True

    End Function
    ''' <summary>
    ''' Uses the same check that no column has type 1, without any column-count requirement.
    ''' </summary>
    Public Function Is滞在時間経験分布テーブル(ByVal idx As Integer) As Boolean
        Return Is連続値状態記述テーブル(idx)
    End Function
    Public Function Is状態遷移確率テーブル(ByVal idx As Integer) As Boolean
        Return Is連続値状態記述テーブル(idx)
    End Function

    Public Function ArrayUnique(ByVal strArray() As String, ByVal strDelimiter As String, Optional ByVal firstOnly As Boolean = False) As HashSet(Of String)
        Dim retHS As New HashSet(Of String)
        Dim i As Integer
        Dim token() As String
        For i = 0 To strArray.Length - 1
            ' The split drops empty pieces and the Trim check drops whitespace-only ones, so "a,
            ' b" and "b,,c" with delimiter "," give {a, b, c}, or {a, b} when firstOnly keeps only
            ' each string's first token.
            token = strArray(i).Split(New String() {strDelimiter}, StringSplitOptions.RemoveEmptyEntries)
            If firstOnly Then
                If token.Length > 0 AndAlso token(0).Trim <> "" Then retHS.Add(token(0).Trim)
            Else
                For j = 0 To token.Length - 1
                    If token(j).Trim <> "" Then retHS.Add(token(j).Trim)
                Next
            End If

        Next
        Return retHS

    End Function
    Public Function ArrayUnique(ByVal strArray As HashSet(Of String), ByVal strDelimiter As String, ByVal firstOnly As Boolean) As HashSet(Of String)
        Dim i As Integer
        Dim strTmp() As String
        Dim item As String

        ' Copies the set into an array and reuses the array overload; an empty set gives a
        ' zero-length array and an empty result.
        ReDim strTmp(strArray.Count - 1)
        i = 0
        For Each item In strArray
            strTmp(i) = item
            i = i + 1
        Next
        Return ArrayUnique(strTmp, strDelimiter, firstOnly)
    End Function

End Module
