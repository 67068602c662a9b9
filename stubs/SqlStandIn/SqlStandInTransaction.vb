' Stand-in for System.Data.SqlClient.SqlTransaction: a MariaDB transaction that reports the stand-in
' connection as its own (LINQ to SQL checks that a transaction belongs to its connection).
Imports System.Data
Imports System.Data.Common
Imports MySqlConnector

Public Class SqlStandInTransaction
    Inherits DbTransaction

    Private ReadOnly m_cx As SqlStandInConnection
    Friend ReadOnly Inner As MySqlTransaction

    Friend Sub New(ByVal cx As SqlStandInConnection, ByVal tx As MySqlTransaction)
        m_cx = cx
        Inner = tx
    End Sub

    Protected Overrides ReadOnly Property DbConnection As DbConnection
        Get
            Return m_cx
        End Get
    End Property

    Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
        Get
            Return Inner.IsolationLevel
        End Get
    End Property

    Public Overrides Sub Commit()
        Inner.Commit()
        [End]()
    End Sub

    Public Overrides Sub Rollback()
        Inner.Rollback()
        [End]()
    End Sub

    Private Sub [End]()
        If m_cx.CurrentTx Is Me Then m_cx.CurrentTx = Nothing
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            [End]()
            Inner.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
