' Stand-in for SQL Server: hands LINQ to SQL's T-SQL on to PostgreSQL (Npgsql in MiniProfiler's
' wrappers) with [name] as "name", TOP (n) as LIMIT n, SCOPE_IDENTITY() as lastval().
Imports System.Text.RegularExpressions
Imports StackExchange.Profiling.Data

Namespace SqlServer

    Public Class TSqlConnection
        Inherits ProfiledDbConnection

        Public Sub New(connectionString As String)
            MyBase.New(New Npgsql.NpgsqlConnection(connectionString), Nothing)
        End Sub

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New TSqlCommand(WrappedConnection.CreateCommand(), Me)
        End Function
    End Class

    Public Class TSqlCommand
        Inherits ProfiledDbCommand

        Friend Sub New(command As DbCommand, connection As DbConnection)
            MyBase.New(command, connection, Nothing)
        End Sub

        Public Overrides Property CommandText As String
            Get
                Return MyBase.CommandText
            End Get
            Set(value As String)
                value = Regex.Replace(value, "\[([^\]]*)\]", """$1""")
                value = value.Replace("SELECT CONVERT(Int,SCOPE_IDENTITY())", ";SELECT lastval()")
                Dim top = Regex.Match(value, "^SELECT TOP \((\d+)\)")
                If top.Success Then value = "SELECT" & value.Substring(top.Length) & " LIMIT " & top.Groups(1).Value
                MyBase.CommandText = value
            End Set
        End Property
    End Class

End Namespace
