' Stand-in for System.Data.OracleClient.OracleConnection: Oracle can't be had here, so this
' connection hands every call to an Npgsql connection on the local PostgreSQL server of stubs/db.
Imports System.Data.Common
Imports Npgsql

Namespace System.Data.OracleClient

    Public Class OracleConnection
        Inherits DbConnection

        ''' <summary>The PostgreSQL connection that does the work.</summary>
        Public ReadOnly Inner As New NpgsqlConnection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Inner.ConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return Inner.ConnectionString
            End Get
            Set(value As String)
                Inner.ConnectionString = value
            End Set
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return Inner.Database
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Inner.DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return Inner.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Inner.ChangeDatabase(databaseName)
        End Sub

        Public Overrides Sub Close()
            Inner.Close()
        End Sub

        Public Overrides Sub Open()
            Inner.Open()
        End Sub

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return Inner.BeginTransaction(isolationLevel)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            ' Unlike System.Data.OracleClient, where CreateCommand gives an OracleCommand, this
            ' stub gives an NpgsqlCommand, so any command's SQL runs as PostgreSQL.
            Return Inner.CreateCommand()
        End Function

        ''' <summary>Fills a new table from SQL whose values are passed as @p0, @p1 … parameters.</summary>
        Public Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            ' The real OracleConnection has no Query method. The @p0, @p1 … names here follow
            ' Npgsql, where Oracle would expect :name parameters.
            Dim dtb As New DataTable
            Using cmd As NpgsqlCommand = Inner.CreateCommand()
                cmd.CommandText = sql
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, values(i))
                Next
                Using adp As New NpgsqlDataAdapter(cmd)
                    adp.Fill(dtb)
                End Using
            End Using
            Return dtb
        End Function

    End Class

End Namespace
