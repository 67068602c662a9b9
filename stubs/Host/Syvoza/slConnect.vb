' Stand-in for the host's connection library under its second root: forwards to Solsys.slConnect.
Namespace Syvoza.slConnect
    Public Module defs
        Public ReadOnly Property gTxMgr As Solsys.slConnect.cTxMgr
            Get
                Return Solsys.slConnect.defs.gTxMgr
            End Get
        End Property
        Public ReadOnly Property gDBConfigMgr As Solsys.slConnect.cDBConfigMgr
            Get
                Return Solsys.slConnect.defs.gDBConfigMgr
            End Get
        End Property
    End Module
End Namespace
