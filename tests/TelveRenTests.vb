' HTTP server jobs: TcpMgr.StartRcpServer hands each connection to a cRcpDispatcher with a
' cRcpSvrHttp, as the README example does; requests are sent by a raw TCP client on loopback.
Imports TelveRen

Public Class TelveRenTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temp folder, so tests never share files; the constructor
    ''' fills it and Dispose deletes it recursively.
    ''' </summary>
    Private m_sRoot As String = IO.Path.Combine(IO.Path.GetTempPath, "telveren_" & Guid.NewGuid.ToString("N"))
    Private m_oListener As TcpListener

    Public Sub New()
        IO.Directory.CreateDirectory(m_sRoot)
        IO.File.WriteAllBytes(IO.Path.Combine(m_sRoot, "a.png"), {1, 2, 3, 4, 5})
        IO.File.WriteAllText(IO.Path.Combine(m_sRoot, "index.html"), "<p>home</p>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The listener is Nothing in tests that never call StartServer, such as the dispatcher
        ' test, which opens its own listener.
        If m_oListener IsNot Nothing Then m_oListener.Stop()
        IO.Directory.Delete(m_sRoot, True)
    End Sub

    Private Function StartServer(ByVal sRoot As String) As Integer
        ' Port 0 lets the OS pick a free port. The factory returns a new handler list holding one
        ' cRcpSvrHttp, built without a root folder when sRoot is Nothing.
        m_oListener = TcpMgr.StartRcpServer("127.0.0.1", 0, Function() New List(Of IRcp) From {If(sRoot Is Nothing, New cRcpSvrHttp(), New cRcpSvrHttp(sRoot))})
        ' The real port is read back from the bound endpoint because port 0 was requested.
        Return CType(m_oListener.LocalEndpoint, IPEndPoint).Port
    End Function

    ''' <summary>
    ''' Sends each chunk, pausing between them, and returns all that comes back until the server
    ''' closes or stays silent.
    ''' </summary>
    Friend Shared Function Exchange(ByVal iPort As Integer, ParamArray asChunks() As String) As String
        Using oTcp As New TcpClient("127.0.0.1", iPort)
            Dim oStream As NetworkStream = oTcp.GetStream
            For Each sChunk As String In asChunks
                Dim aby() As Byte = Text.Encoding.ASCII.GetBytes(sChunk)
                oStream.Write(aby, 0, aby.Length)
                ' The pause lets the server receive each chunk as a separate read, so requests
                ' split across chunks are actually tested.
                Threading.Thread.Sleep(100)
            Next
            ' The timeout is set only after sending. A silent server then makes Read throw
            ' IOException, which is caught below and ends the loop the same way a close (Read
            ' returning 0) does.
            oTcp.ReceiveTimeout = 1000
            Dim soAll As New Text.StringBuilder
            Dim abyBuf(8191) As Byte
            Try
                Do
                    Dim iLen As Integer = oStream.Read(abyBuf, 0, abyBuf.Length)
                    If iLen = 0 Then Exit Do
                    ' Code page 28591 (ISO-8859-1) maps each byte to the char of the same value,
                    ' so body bytes 1 to 5 compare equal to ChrW(1) to ChrW(5).
                    soAll.Append(Text.Encoding.GetEncoding(28591).GetString(abyBuf, 0, iLen))
                Loop
            Catch ex As IO.IOException
            End Try
            Return soAll.ToString
        End Using
    End Function

    <Fact>
    Public Sub ServesFileWithTypeAndLength()
        Dim s As String = Exchange(StartServer(m_sRoot), "GET /a.png HTTP/1.1" & vbCrLf & "Host: x" & vbCrLf & vbCrLf)
        Assert.StartsWith("HTTP/1.1 200 OK" & vbCrLf, s)
        Assert.Contains("Content-Type: image/png" & vbCrLf, s)
        Assert.Contains("Content-Length: 5" & vbCrLf, s)
        ' The body must be exactly the five file bytes, right after the blank line that ends the
        ' headers.
        Assert.EndsWith(vbCrLf & vbCrLf & ChrW(1) & ChrW(2) & ChrW(3) & ChrW(4) & ChrW(5), s)
    End Sub

    <Fact>
    Public Sub RootServesIndexAndQueryIsSplitOff()
        Dim iPort As Integer = StartServer(m_sRoot)
        Assert.EndsWith(vbCrLf & vbCrLf & "<p>home</p>", Exchange(iPort, "GET / HTTP/1.0" & vbCrLf & vbCrLf))
        ' The query "?x=1" must not reach the file lookup: the 5-byte a.png is still served.
        Assert.Contains("Content-Length: 5", Exchange(iPort, "GET /a.png?x=1 HTTP/1.1" & vbCrLf & vbCrLf))
    End Sub

    <Fact>
    Public Sub RequestLineSplitOverChunks()
        ' "GE" alone is no request; the rest completes it.
        Dim s As String = Exchange(StartServer(m_sRoot), "GE", "T /a.png HTTP/1.1" & vbCrLf & vbCrLf)
        Assert.StartsWith("HTTP/1.1 200 OK", s)
    End Sub

    <Fact>
    Public Sub ErrorStatusesCloseTheConnection()
        Dim iPort As Integer = StartServer(m_sRoot)
        Dim s As String = Exchange(iPort, "GET /missing.png HTTP/1.1" & vbCrLf & vbCrLf)
        Assert.StartsWith("HTTP/1.1 404 Not Found" & vbCrLf, s)
        Assert.Contains("Connection: close", s)
        ' Path traversal is expected to be refused with 403, both written plainly and
        ' percent-encoded as %2e%2e.
        Assert.StartsWith("HTTP/1.1 403 Forbidden", Exchange(iPort, "GET /../etc/passwd HTTP/1.1" & vbCrLf & vbCrLf))
        Assert.StartsWith("HTTP/1.1 403 Forbidden", Exchange(iPort, "GET /%2e%2e/x HTTP/1.1" & vbCrLf & vbCrLf))
        ' The first listener is stopped here because StartServer overwrites m_oListener, and
        ' Dispose stops only the last one.
        m_oListener.Stop()
        ' With no root folder and no event handler, a file request is expected to get 423.
        Assert.StartsWith("HTTP/1.1 423 Locked", Exchange(StartServer(Nothing), "GET /a.png HTTP/1.1" & vbCrLf & vbCrLf))
    End Sub

    <Fact>
    Public Sub TwoRequestsOnOneConnection()
        Dim s As String = Exchange(StartServer(m_sRoot), "GET /a.png HTTP/1.1" & vbCrLf & vbCrLf, "GET /index.html HTTP/1.1" & vbCrLf & vbCrLf)
        ' Splitting on the status line yields one more piece than there are matches, so the - 1
        ' counts the responses: two here.
        Assert.Equal(2, Split(s, "HTTP/1.1 200 OK").Length - 1)
        ' The second response follows the Content-Length bytes of the first at once.
        Assert.Contains(ChrW(5) & "HTTP/1.1 200 OK", s)
        Assert.EndsWith(vbCrLf & vbCrLf & "<p>home</p>", s)
    End Sub

    Private Sub SupplyContent(ByVal oSvr As cRcpSvrHttp, ByVal sUrl As String, ByVal sMoreParams As String, ByRef btContent() As Byte, ByRef bHandled As Boolean)
        ' The URL arrives without its leading slash and the query without its "?". Setting only
        ' btContent, with bHandled left False, lets the server send its own 200 response around
        ' the content.
        If sUrl = "dyn.png" AndAlso sMoreParams = "v=2" Then btContent = Text.Encoding.ASCII.GetBytes("dynamic")
        If sUrl = "taken" Then
            bHandled = True
            ' Setting bHandled and sending a status itself means the handler answers alone, here
            ' with 204.
            oSvr.SendHttpStatus("204 No Content", True)
        End If
    End Sub

    <Fact>
    Public Sub ModuleSuppliesContentThroughTcpMgr()
        ' evHttpRequest is a shared event, so the handler is removed in Finally to keep it from
        ' reaching other tests.
        AddHandler TcpMgr.evHttpRequest, AddressOf SupplyContent
        Try
            ' No root folder: only the module answers.
            Dim iPort As Integer = StartServer(Nothing)
            Dim s As String = Exchange(iPort, "GET /dyn.png?v=2 HTTP/1.1" & vbCrLf & vbCrLf)
            Assert.Contains("Content-Type: image/png", s)
            Assert.EndsWith(vbCrLf & vbCrLf & "dynamic", s)
            Assert.StartsWith("HTTP/1.1 204 No Content", Exchange(iPort, "GET /taken HTTP/1.1" & vbCrLf & vbCrLf))
        Finally
            RemoveHandler TcpMgr.evHttpRequest, AddressOf SupplyContent
        End Try
    End Sub

    ''' <summary>
    ''' The probe records the ctlTcpRcp passed to Init and counts Dispose calls, so the test can see
    ''' what the dispatcher did with each protocol.
    ''' </summary>
    Private Class cRcpProbe
        Implements IRcp
        Public oTcp As ctlTcpRcp
        Public iDisposed As Integer
        Public Property DisconnectTcpAtDispose As Boolean = True Implements IRcp.DisconnectTcpAtDispose
        Public Sub Init(ByVal oTcp As ctlTcpRcp) Implements IRcp.Init
            Me.oTcp = oTcp
        End Sub
        Public Sub Dispose() Implements IRcp.Dispose
            iDisposed += 1
        End Sub
    End Class

    <Fact>
    Public Sub DispatcherAddsAndDisposesProtocols()
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        Using oClient As New TcpClient("127.0.0.1", CType(oListener.LocalEndpoint, IPEndPoint).Port)
            Dim oTcp As New ctlTcpRcp(oListener.AcceptTcpClient)
            ' Only the one accepted connection is needed, so the listener stops at once.
            oListener.Stop()
            ' A dispatcher without handlers still takes them later, into the caller's list.
            Dim lo As New List(Of IRcp)
            Dim oDispatcher As New cRcpDispatcher(oTcp, lo)
            Dim oKept As New cRcpProbe, oOther As New cRcpProbe
            oDispatcher.AddProtocol(oKept)
            oDispatcher.AddProtocol(oOther)
            Assert.Same(oTcp, oKept.oTcp)
            Assert.Equal(2, lo.Count)
            ' The test expects Dispose(oKept) to detach oKept without disposing it or changing its
            ' flag. Dispose() then disposes only the remaining oOther, once, and clears its
            ' DisconnectTcpAtDispose.
            oDispatcher.Dispose(oKept)
            oDispatcher.Dispose()
            Assert.Equal(0, oKept.iDisposed)
            Assert.True(oKept.DisconnectTcpAtDispose)
            Assert.Equal(1, oOther.iDisposed)
            Assert.False(oOther.DisconnectTcpAtDispose)
        End Using
    End Sub
End Class
