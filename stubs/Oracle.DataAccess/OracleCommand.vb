' Stand-in for ODP.NET's OracleCommand: runs the statement on the MariaDB session of its
' OracleConnection. MariaDB does not know Oracle's (+) outer-join marks, so a ", TABLE X" in FROM
' whose WHERE conditions carry "X.col(+)" is turned into "LEFT JOIN TABLE X ON (those conditions)".
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace Oracle.DataAccess.Client

    Public Class OracleCommand

        Public Property CommandText As String
        Public Property Connection As OracleConnection

        Public Function ExecuteReader() As OracleDataReader
            Dim cmd As New MySqlCommand(ToLeftJoins(CommandText), Connection.Session)
            Return New OracleDataReader(cmd.ExecuteReader())
        End Function

        ' " AND A.TENPO = Z.CD(+)": the outer table's alias is Z.
        Private Shared ReadOnly OuterCondition As New Regex("\s+AND\s+([\w.]+\s*=\s*(\w+)\.\w+)\s*\(\+\)", RegexOptions.IgnoreCase)

        Friend Shared Function ToLeftJoins(ByVal sql As String) As String
            Dim conditions As New Dictionary(Of String, List(Of String))
            For Each m As Match In OuterCondition.Matches(sql)
                Dim outerAlias As String = m.Groups(2).Value
                If Not conditions.ContainsKey(outerAlias) Then conditions.Add(outerAlias, New List(Of String))
                conditions(outerAlias).Add(m.Groups(1).Value)
            Next
            If conditions.Count = 0 Then Return sql

            sql = OuterCondition.Replace(sql, "")
            Dim fromAt As Integer = sql.IndexOf(" FROM ", StringComparison.OrdinalIgnoreCase)
            Dim whereAt As Integer = sql.IndexOf(" WHERE ", fromAt, StringComparison.OrdinalIgnoreCase)
            Dim fromPart As String = sql.Substring(fromAt, whereAt - fromAt)
            For Each entry In conditions
                Dim commaTable As New Regex(",\s*(\w+)\s+" & entry.Key & "\b")
                fromPart = commaTable.Replace(fromPart,
                    " LEFT JOIN $1 " & entry.Key & " ON ( " & String.Join(" AND ", entry.Value) & " ) ", 1)
            Next
            Return sql.Substring(0, fromAt) & fromPart & sql.Substring(whereAt)
        End Function

    End Class

End Namespace
