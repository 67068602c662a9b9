' Shared set-up of the tests: the host's part (database connection, depot, exchange folders),
' done once, as the host shell does it.
Public Module TestSupport
    Private started As Boolean

    ''' <summary>Connection string of the test database (the one .ci/run creates).</summary>
    Public ReadOnly Property ConnectionString As String
        Get
            Return If(Environment.GetEnvironmentVariable("FENBERO_DB"), "Server=127.0.0.1;Port=3306;Database=dbo;User ID=fenbero;Password=fenbero")
        End Get
    End Property

    ''' <summary>Opens the host connection once and points the exchange folders at a fresh folder.</summary>
    Public Sub StartHost()
        If started Then Return
        Solsys.slConnect.defs.gTxMgr.Open(ConnectionString)
        Dim root = IO.Path.Combine(IO.Path.GetTempPath(), "fenbero-tests-" & Guid.NewGuid.ToString("N"))
        Solsys.slCommun.Utils.ExchangeDirectory = root
        started = True
    End Sub

    ''' <summary>Each test's start: the host, and the dialogs answered from TestAnswers.</summary>
    Public Sub StartTest()
        StartHost()
        Solsys.slTools.TestAnswers.Silent = True
        Solsys.slTools.TestAnswers.Answers.Clear()
    End Sub

    ''' <summary>Runs sql on the host connection, args given as @p0, @p1...; returns the first value.</summary>
    Public Function Exec(ByVal sql As String, ByVal ParamArray args As Object()) As Object
        Using cmd = Solsys.slConnect.defs.gTxMgr.cx.CreateCommand()
            cmd.CommandText = sql
            For i = 0 To args.Length - 1
                Dim p = cmd.CreateParameter()
                p.ParameterName = "@p" & i
                p.Value = args(i)
                cmd.Parameters.Add(p)
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Module
