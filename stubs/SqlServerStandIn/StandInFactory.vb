' SQL Server stand-in. SQL Server can't be had here, so this ADO.NET provider, registered under the
' name that dsnCompType holds, hands every query on to PostgreSQL through Npgsql. What PostgreSQL
' lacks of T-SQL is made up by sqlserver-compat.sql, except CONVERT(varchar(8),date,112), which
' PostgreSQL can't parse: the data adapter rewrites it to to_char(date,'YYYYMMDD') before a query runs.
' It also gives a query's closing ORDER BY SQL Server's order of nulls: first ascending, last descending.
Imports System.Text.RegularExpressions
Imports Npgsql

Public NotInheritable Class StandInFactory
    Inherits DbProviderFactory

    Public Shared ReadOnly Instance As New StandInFactory

    Public Overrides Function CreateConnection() As DbConnection
        Return NpgsqlFactory.Instance.CreateConnection()
    End Function

    Public Overrides Function CreateCommand() As DbCommand
        Return NpgsqlFactory.Instance.CreateCommand()
    End Function

    Public Overrides Function CreateParameter() As DbParameter
        Return NpgsqlFactory.Instance.CreateParameter()
    End Function

    Public Overrides Function CreateDataAdapter() As DbDataAdapter
        Return New StandInDataAdapter()
    End Function
End Class

Public Class StandInDataAdapter
    Inherits DbDataAdapter

    Private Shared ReadOnly Style112 As New Regex("convert\s*\(\s*varchar\s*\(\s*8\s*\)\s*,\s*([\w.]+)\s*,\s*112\s*\)", RegexOptions.IgnoreCase)

    Private Shared ReadOnly ClosingOrderBy As New Regex("\border\s+by\s+([^()]+?)\s*$", RegexOptions.IgnoreCase)

    Protected Overrides Function Fill(ByVal dataTables() As DataTable, ByVal startRecord As Integer, ByVal maxRecords As Integer, ByVal command As IDbCommand, ByVal behavior As CommandBehavior) As Integer
        command.CommandText = Style112.Replace(command.CommandText, "to_char($1,'YYYYMMDD')")
        command.CommandText = ClosingOrderBy.Replace(command.CommandText, AddressOf NullsAsSqlServer)
        Return MyBase.Fill(dataTables, startRecord, maxRecords, command, behavior)
    End Function

    Private Shared Function NullsAsSqlServer(ByVal orderBy As Match) As String
        Dim terms() As String = orderBy.Groups(1).Value.Split(","c)
        For i As Integer = 0 To terms.Length - 1
            terms(i) = terms(i).Trim() & If(terms(i).Trim().ToLower().EndsWith(" desc"), " nulls last", " nulls first")
        Next
        Return "order by " & String.Join(",", terms)
    End Function
End Class
