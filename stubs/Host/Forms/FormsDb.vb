' Stand-in helper (not a host type): plain ADO.NET on the host connection for the host forms' own
' queries; values go as parameters @p0, @p1, ...
Namespace Solsys.slBase
    Friend Module FormsDb
        ''' <summary>Runs a SELECT and returns its rows.</summary>
        Friend Function Query(ByVal sql As String, ByVal ParamArray args As Object()) As DataTable
            Dim table As New DataTable
            Using cmd = NewCommand(sql, args), reader = cmd.ExecuteReader()
                table.Load(reader)
            End Using
            Return table
        End Function

        ''' <summary>Runs a statement and returns the first value it gives (LAST_INSERT_ID() etc.).</summary>
        Friend Function Execute(ByVal sql As String, ByVal ParamArray args As Object()) As Object
            Using cmd = NewCommand(sql, args)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Private Function NewCommand(ByVal sql As String, ByVal args As Object()) As IDbCommand
            Dim cmd = Solsys.slConnect.defs.gTxMgr.cx.CreateCommand()
            cmd.CommandText = sql
            For i = 0 To args.Length - 1
                Dim p = cmd.CreateParameter()
                p.ParameterName = "@p" & i
                p.Value = If(args(i), DBNull.Value)
                cmd.Parameters.Add(p)
            Next
            Return cmd
        End Function
    End Module
End Namespace
