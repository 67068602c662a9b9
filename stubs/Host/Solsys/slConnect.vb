' Stand-in for the host's connection library (slConnect): the one shared connection to the host
' database and the transaction that the module's DataContexts join. Not the host's code.
Namespace Solsys.slConnect

    ''' <summary>Shared connection and explicit transaction on it.</summary>
    Public Class cTxMgr
        Private m_cx As System.Data.Common.DbConnection
        Private m_tx As System.Data.Common.DbTransaction
        Private m_cxString As String

        ''' <summary>Opens the host database (done once by the host at start).</summary>
        Public Sub Open(ByVal connectionString As String)
            m_cxString = connectionString
            m_cx = New SqlStandIn.SqlStandInConnection(connectionString)
            m_cx.Open()
            C1.Data.C1DataSet.DefaultConnection = m_cx
            gDBConfigMgr.cxString = connectionString
        End Sub

        Public ReadOnly Property cx As System.Data.Common.DbConnection
            Get
                Return m_cx
            End Get
        End Property

        Public Sub StartTransaction()
            m_tx = m_cx.BeginTransaction()
        End Sub

        Public ReadOnly Property CurrentTransaction As System.Data.Common.DbTransaction
            Get
                Return m_tx
            End Get
        End Property

        Public Sub CommitTransaction()
            m_tx.Commit()
            m_tx = Nothing
        End Sub

        Public Sub RollbackTransaction()
            Dim tx = m_tx
            m_tx = Nothing
            tx.Rollback()
        End Sub

        Public ReadOnly Property HasTransactionInProgress As Boolean
            Get
                Return m_tx IsNot Nothing
            End Get
        End Property
    End Class

    Public Class cDBConfigMgr
        Public Property cxString As String
    End Class

    Public Module defs
        Public gTxMgr As New cTxMgr
        Public gDBConfigMgr As New cDBConfigMgr
    End Module

End Namespace
