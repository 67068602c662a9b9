''' <summary>
''' Shares one cTransportMgr so callers read a single carrier cache.
''' </summary>
Public Module def
    Public transportMgr As New cTransportMgr
End Module
