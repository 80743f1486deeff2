' One protocol handler on a TCP connection, as cRcpDispatcher drives it.
Public Interface IRcp
    ''' <summary>
    ''' Ties the handler to its connection.
    ''' </summary>
    Sub Init(ByVal oTcp As ctlTcpRcp)
    ''' <summary>
    ''' Whether Dispose also closes the connection.
    ''' </summary>
    Property DisconnectTcpAtDispose As Boolean
    Sub Dispose()
End Interface
