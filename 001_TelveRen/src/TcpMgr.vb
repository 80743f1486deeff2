' Accepts TCP connections and hands each to a cRcpDispatcher with a new set of protocol handlers;
' also lets other modules answer HTTP requests through evHttpRequest.
Imports System.Net
Imports System.Net.Sockets

Public Module TcpMgr
    ''' <summary>
    ''' Raised for each HTTP GET: fill btContent to supply the content, or set bHandled when the
    ''' request is answered elsewhere.
    ''' </summary>
    Public Event evHttpRequest(ByVal oSvr As cRcpSvrHttp, ByVal sUrl As String, ByVal sMoreParams As String, ByRef btContent() As Byte, ByRef bHandled As Boolean)

    Public Sub TelveRen_AnnounceHttpRequest(ByVal oSvr As cRcpSvrHttp, ByVal sUrl As String, ByVal sMoreParams As String, ByRef btContent() As Byte, ByRef bHandled As Boolean)
        RaiseEvent evHttpRequest(oSvr, sUrl, sMoreParams, btContent, bHandled)
    End Sub

    ''' <summary>
    ''' Listens on sIp:iPort; each connection gets a cRcpDispatcher with the handlers that
    ''' fnNewProtocols makes, disposed when the connection ends. Stop the returned listener to end.
    ''' </summary>
    Public Function StartRcpServer(ByVal sIp As String, ByVal iPort As Integer, ByVal fnNewProtocols As Func(Of List(Of IRcp))) As TcpListener
        Dim oListener As New TcpListener(IPAddress.Parse(sIp), iPort)
        oListener.Start()
        oListener.BeginAcceptTcpClient(Sub(ar) AcceptCallback(ar, fnNewProtocols), oListener)
        Return oListener
    End Function

    Private Sub AcceptCallback(ByVal ar As IAsyncResult, ByVal fnNewProtocols As Func(Of List(Of IRcp)))
        Dim oListener As TcpListener = CType(ar.AsyncState, TcpListener)
        Dim oClient As TcpClient
        Try
            oClient = oListener.EndAcceptTcpClient(ar)
            oListener.BeginAcceptTcpClient(Sub(ar2) AcceptCallback(ar2, fnNewProtocols), oListener)
        Catch ex As Exception
            ' The listener was stopped.
            Exit Sub
        End Try
        Dim oTcp As New ctlTcpRcp(oClient)
        Dim oDispatcher As New cRcpDispatcher(oTcp, fnNewProtocols())
        AddHandler oTcp.evDisconnected, Sub(o) oDispatcher.Dispose()
        oTcp.StartReceive()
    End Sub
End Module
