' Stand-in for ADODB.Command over the Visual FoxPro ODBC driver. It answers the query shapes
' "SELECT col1,col2,... FROM table WHERE [NOT] DELETED()" and
' "SELECT count(*) AS name FROM table WHERE [NOT] DELETED()" from the table's .dbf file.
Imports System.IO
Imports System.Text.RegularExpressions

Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandText As String

    Public Function Execute() As Recordset
        Dim query As Match = Regex.Match(CommandText, "^\s*SELECT\s+(.+?)\s+FROM\s+(\w+)\s+WHERE\s+(NOT\s+)?DELETED\(\)\s*$", RegexOptions.IgnoreCase)
        If Not query.Success Then Throw New NotSupportedException("Query not supported: " & CommandText)
        Dim wantDeleted As Boolean = Not query.Groups(3).Success
        Dim records = DbfTable.Read(Path.Combine(ActiveConnection.Folder, query.Groups(2).Value & ".dbf")).Where(Function(r) r.Deleted = wantDeleted).ToList()

        Dim rows As New List(Of Dictionary(Of String, Object))
        Dim count As Match = Regex.Match(query.Groups(1).Value, "^count\(\*\)\s+AS\s+(\w+)$", RegexOptions.IgnoreCase)
        If count.Success Then
            rows.Add(New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{count.Groups(1).Value, records.Count}})
        Else
            Dim columns = query.Groups(1).Value.Split(","c).Select(Function(c) c.Trim())
            For Each record In records
                Dim row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For Each column In columns
                    If Not record.Values.ContainsKey(column) Then Throw New ArgumentException("Column not found: " & column)
                    row(column) = record.Values(column)
                Next
                rows.Add(row)
            Next
        End If
        Return New Recordset(rows)
    End Function
End Class
