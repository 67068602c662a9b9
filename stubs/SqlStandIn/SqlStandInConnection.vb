' Stand-in for System.Data.SqlClient.SqlConnection (the host's SQL Server connection): a connection to
' MariaDB through MySqlConnector, in MSSQL mode, that LINQ to SQL and plain ADO.NET code can use.
Imports System.Data
Imports System.Data.Common
Imports MySqlConnector

Public Class SqlStandInConnection
    Inherits DbConnection

    Friend ReadOnly Inner As MySqlConnection
    Friend CurrentTx As SqlStandInTransaction

    Public Sub New(ByVal connectionString As String)
        Inner = New MySqlConnection(connectionString)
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

    ''' <summary>LINQ to SQL chooses its SQL dialect from this: "10.0" = SQL Server 2008.</summary>
    Public Overrides ReadOnly Property ServerVersion As String
        Get
            Return "10.0"
        End Get
    End Property

    Public Overrides ReadOnly Property State As ConnectionState
        Get
            Return Inner.State
        End Get
    End Property

    Public Overrides Sub Open()
        Inner.Open()
        ' Each Open also switches the MariaDB session to MSSQL mode, which SqlConnection.Open has
        ' no counterpart to; SET without GLOBAL affects this session only.
        Using cmd = New MySqlCommand("SET sql_mode='MSSQL'", Inner)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Overrides Sub Close()
        CurrentTx = Nothing
        Inner.Close()
    End Sub

    Public Overrides Sub ChangeDatabase(databaseName As String)
        Inner.ChangeDatabase(databaseName)
    End Sub

    Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
        CurrentTx = New SqlStandInTransaction(Me, Inner.BeginTransaction(isolationLevel))
        Return CurrentTx
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Return New SqlStandInCommand(Me)
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then Inner.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
