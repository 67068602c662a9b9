Public Class ShellTests
    <Fact>
    Sub HostConnectionOpens()
        StartHost()
        Assert.Equal(ConnectionState.Open, Solsys.slConnect.defs.gTxMgr.cx.State)
    End Sub
End Class
