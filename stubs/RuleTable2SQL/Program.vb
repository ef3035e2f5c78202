' Replacement of the host's converter RuleTable2SQL.exe (it lies in the host's command folder,
' systemCmd). It writes to the SQL file one statement that makes the result table from the target
' table with a column 結論: the conclusion of the first rule (the rows of one Rule No, in table
' order) whose conditions all hold. A condition is パターン on 列名 where it is given, else
' 数値From <= value < 数値To (a bound left empty is open). Missing values take the given fills.
' The rule table is read by position (Rule No, 列名, パターン, 数値From, 数値To, 結論), so both the rule
' table and the class association layout serve. Arguments, as mainForm's command line gives them:
'   target table, rule-table .vdt, result table, SQL file, user folder, missing string,
'   missing real, missing integer, SQL type (MS, ORACLE or MYSQL)
Module Program
    Function Main(ByVal args() As String) As Integer
        File.WriteAllText(args(3), MakeSql(args(0), args(1), args(2), args(5), args(6), args(7), args(8)), New Text.UTF8Encoding(False))
        Return 0
    End Function

    ''' <summary>A string literal, its quotes doubled.</summary>
    Function Quote(ByVal s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    ''' <summary>A number of the rule table (invariant culture) or a fill (current culture) as SQL text.</summary>
    Function Number(ByVal s As String, ByVal culture As CultureInfo) As String
        Return Decimal.Parse(s, NumberStyles.Float, culture).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>True for an empty bound or a whole number.</summary>
    Function IsWhole(ByVal s As String) As Boolean
        Return s = "" OrElse Decimal.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture) Mod 1 = 0
    End Function

    Function MakeSql(ByVal target As String, ByVal ruleTable As String, ByVal result As String, ByVal missingString As String,
                     ByVal missingReal As String, ByVal missingInteger As String, ByVal sqlType As String) As String
        Dim rules As New List(Of String)
        Dim conditions As New Dictionary(Of String, List(Of String))
        Dim conclusions As New Dictionary(Of String, String)
        Dim lines() As String = File.ReadAllLines(ruleTable, Text.Encoding.UTF8)
        For r As Integer = 2 To lines.Length - 1
            Dim f() As String = lines(r).Split(ControlChars.Tab)
            If Not conditions.ContainsKey(f(0)) Then
                rules.Add(f(0))
                conditions.Add(f(0), New List(Of String))
                conclusions.Add(f(0), f(5))
            End If
            If f(1) = "" Then Continue For
            If f(2) <> "" Then
                conditions(f(0)).Add(String.Format("COALESCE({0}, {1}) = {2}", f(1), Quote(missingString), Quote(f(2))))
                Continue For
            End If
            ' The rule table does not give the column's type: whole-number bounds are taken for an
            ' integer column, which takes the integer fill; others take the real fill.
            Dim fill As String = If(IsWhole(f(3)) AndAlso IsWhole(f(4)), missingInteger, missingReal)
            Dim value As String = String.Format("COALESCE({0}, {1})", f(1), Number(fill, CultureInfo.CurrentCulture))
            If f(3) <> "" Then conditions(f(0)).Add(Number(f(3), CultureInfo.InvariantCulture) & " <= " & value)
            If f(4) <> "" Then conditions(f(0)).Add(value & " < " & Number(f(4), CultureInfo.InvariantCulture))
        Next

        Dim sql As New Text.StringBuilder
        If sqlType <> "MS" Then sql.AppendLine("CREATE TABLE " & result & " AS")
        sql.AppendLine("SELECT t.*,")
        sql.AppendLine("  CASE")
        For Each rule As String In rules
            Dim condition As String = If(conditions(rule).Count = 0, "1 = 1", String.Join(" AND ", conditions(rule)))
            sql.AppendLine(String.Format("    WHEN {0} THEN {1}", condition, Quote(conclusions(rule))))
        Next
        sql.AppendLine("  END AS 結論")
        If sqlType = "MS" Then sql.AppendLine("INTO " & result)
        sql.AppendLine("FROM " & target & " t;")
        Return sql.ToString
    End Function
End Module
