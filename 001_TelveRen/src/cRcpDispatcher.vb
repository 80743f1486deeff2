' Ties one TCP connection to a list of protocol handlers: each handler is initialised with the
' connection when the dispatcher is built or when it is added later. Disposing the dispatcher
' disposes every handler except one optional handler.
Imports RalvibexVbLib

''' <remarks>
''' Add this class for each and every opened TCP connection. The cRcpDispatcher transfers the incoming TCP calls to the RCP protocol modules.
''' </remarks>
Public Class cRcpDispatcher
    Private m_oTcp As ctlTcpRcp
    Private m_loIRcp As List(Of IRcp) = New List(Of IRcp)
    Private m_bDisposed As Boolean = False

    ''' <summary>
    ''' The field ends up referring to the caller's own list, so protocols added later through
    ''' AddProtocol also appear in that list.
    ''' </summary>
    Friend Sub New(ByVal oTCP As ctlTcpRcp, ByRef loIRcp As List(Of IRcp))
        ObjNew(Me)
        m_oTcp = oTCP
        m_loIRcp = loIRcp
        ' With no handler, the error is only reported; the dispatcher still keeps the connection
        ' and can receive handlers later.
        If m_loIRcp.Count = 0 Then
            RalvibexVb_AppError("RcpDispatcher", "There was an incoming TCP call, but no protocol module to handle it")
        Else
            For Each oRcp As IRcp In m_loIRcp
                oRcp.Init(m_oTcp)
            Next
        End If
    End Sub

    Friend Sub Dispose(Optional ByVal oExceptThisRcpFromClose As IRcp = Nothing)
        If ObjDisposed(Me, m_bDisposed) Then Exit Sub
        For Each oRcp As IRcp In m_loIRcp
            ' The excepted handler is left entirely untouched, and the others have
            ' DisconnectTcpAtDispose cleared before their Dispose.
            If oRcp IsNot oExceptThisRcpFromClose Then
                oRcp.DisconnectTcpAtDispose = False
                oRcp.Dispose()
            End If
        Next
    End Sub

    Public Sub AddProtocol(ByVal oRcp As IRcp)
        m_loIRcp.Add(oRcp)
        oRcp.Init(m_oTcp)
    End Sub
End Class
