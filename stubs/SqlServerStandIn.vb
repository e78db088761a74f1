' Stand-in for SQL Server, which cannot be had here; not part of the program. An ADO.NET provider
' factory that hands every command to SQLite through Mono.Data.Sqlite, rewriting only the two
' T-SQL forms the program's queries use: isnull(x, y) and DATEDIFF(day, a, b).
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public NotInheritable Class SqlClientFactory
    Inherits DbProviderFactory

    Public Shared ReadOnly Instance As New SqlClientFactory

    Public Overrides Function CreateConnection() As DbConnection
        Return New SqliteConnection()
    End Function

    Public Overrides Function CreateCommand() As DbCommand
        Return New SqlCommand()
    End Function

    Public Overrides Function CreateDataAdapter() As DbDataAdapter
        Return New SqliteDataAdapter()
    End Function
End Class

''' <summary>A SQLite command that takes the T-SQL text of the program's queries.</summary>
Public NotInheritable Class SqlCommand
    Inherits DbCommand

    Private ReadOnly inner As New SqliteCommand()

    Public Overrides Property CommandText As String
        Get
            Return inner.CommandText
        End Get
        Set(value As String)
            ' SQLite reads ISNULL as an operator; ifnull is its isnull(x, y).
            value = Regex.Replace(value, "\bisnull\s*\(", "ifnull(", RegexOptions.IgnoreCase)
            ' DATEDIFF(day, a, b) counts the day boundaries from a to b.
            inner.CommandText = Regex.Replace(value, "\bdatediff\s*\(\s*day\s*,\s*([^,()]+?)\s*,\s*([^,()]+?)\s*\)",
                "cast(julianday(date($2)) - julianday(date($1)) as integer)", RegexOptions.IgnoreCase)
        End Set
    End Property

    Public Overrides Property CommandTimeout As Integer
        Get
            Return inner.CommandTimeout
        End Get
        Set(value As Integer)
            inner.CommandTimeout = value
        End Set
    End Property

    Public Overrides Property CommandType As CommandType
        Get
            Return inner.CommandType
        End Get
        Set(value As CommandType)
            inner.CommandType = value
        End Set
    End Property

    Protected Overrides Property DbConnection As DbConnection
        Get
            Return inner.Connection
        End Get
        Set(value As DbConnection)
            inner.Connection = value
        End Set
    End Property

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return inner.Parameters
        End Get
    End Property

    Protected Overrides Property DbTransaction As DbTransaction
        Get
            Return inner.Transaction
        End Get
        Set(value As DbTransaction)
            inner.Transaction = value
        End Set
    End Property

    Public Overrides Property DesignTimeVisible As Boolean

    Public Overrides Property UpdatedRowSource As UpdateRowSource
        Get
            Return inner.UpdatedRowSource
        End Get
        Set(value As UpdateRowSource)
            inner.UpdatedRowSource = value
        End Set
    End Property

    Public Overrides Sub Cancel()
        inner.Cancel()
    End Sub

    Public Overrides Sub Prepare()
        inner.Prepare()
    End Sub

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return inner.CreateParameter()
    End Function

    Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
        Return inner.ExecuteReader(behavior)
    End Function

    Public Overrides Function ExecuteNonQuery() As Integer
        Return inner.ExecuteNonQuery()
    End Function

    Public Overrides Function ExecuteScalar() As Object
        Return inner.ExecuteScalar()
    End Function
End Class
