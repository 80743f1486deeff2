' DalmeTor jobs, driven through frmMain's own controls (and, for the command-line options,
' through the program itself) against a UDP or TCP peer on loopback.
Imports DalmeTor

''' <summary>
''' Each test gets a fresh frmMain, shown so its controls have window handles, and a loopback UDP
''' peer whose port becomes the form's send target. Tests press buttons with PerformClick and then
''' poll with WaitFor, which pumps the message loop so that events posted back to the form's thread
''' can run. Button colours are read as the form's state. PeerReceive reads what the form sent, and
''' the peer's receive timeout makes a missing datagram fail the test instead of hanging it.
''' </summary>
Public Class DalmeTorTests
    Implements IDisposable

    Private m_oForm As New frmMain
    ''' <summary>
    ''' Port 0 lets the system pick a free loopback port; PeerPort reads it back.
    ''' </summary>
    Private m_oPeer As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))

    Public Sub New()
        ' A receive with no datagram throws after three seconds instead of blocking.
        m_oPeer.Client.ReceiveTimeout = 3000
        m_oForm.Show()
        ' Lets the shown form process its pending messages before the test sets its fields.
        Application.DoEvents()
        m_oForm.tbRemoteIp.Text = "127.0.0.1"
        m_oForm.tbRemotePort.Text = CStr(PeerPort)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oForm.Close()
        m_oForm.Dispose()
        m_oPeer.Close()
    End Sub

    Private ReadOnly Property PeerPort As Integer
        Get
            Return CType(m_oPeer.Client.LocalEndPoint, IPEndPoint).Port
        End Get
    End Property

    ''' <summary>
    ''' Binds a throwaway socket to port 0 and returns the port it got; the socket is closed again,
    ''' so the port is only likely to stay free.
    ''' </summary>
    Friend Shared Function FreePort() As Integer
        Using oUdp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            Return CType(oUdp.Client.LocalEndPoint, IPEndPoint).Port
        End Using
    End Function

    ''' <summary>
    ''' Polls fnDone every 20 ms for up to five seconds, pumping messages each time, then checks
    ''' once more so that a late success still passes.
    ''' </summary>
    Friend Shared Sub WaitFor(ByVal fnDone As Func(Of Boolean))
        Dim dtEnd As Date = Now.AddSeconds(5)
        Do Until fnDone() OrElse Now > dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(fnDone(), "timed out")
    End Sub

    ''' <summary>
    ''' With port 0 a free port is picked; the port used is returned so the test can send to it.
    ''' </summary>
    Private Function StartReceive(Optional ByVal iPort As Integer = 0) As Integer
        If iPort = 0 Then iPort = FreePort()
        m_oForm.comboIpAddress.Text = "127.0.0.1"
        m_oForm.comboUdpPort.Text = CStr(iPort)
        m_oForm.cbReceive.PerformClick()
        Return iPort
    End Function

    ''' <summary>
    ''' Text goes out as UTF-8, so a character such as "ä" arrives as two bytes.
    ''' </summary>
    Friend Shared Sub SendTo(ByVal iPort As Integer, ByVal sData As String)
        Using oUdp As New UdpClient()
            oUdp.Send(Text.Encoding.UTF8.GetBytes(sData), Text.Encoding.UTF8.GetByteCount(sData), "127.0.0.1", iPort)
        End Using
    End Sub

    Private Function PeerReceive() As String
        Dim oFrom As IPEndPoint = Nothing
        ' Code page 28591 maps each received byte to one character, so tests compare the raw bytes
        ' as text.
        Return Text.Encoding.GetEncoding(28591).GetString(m_oPeer.Receive(oFrom))
    End Function

    ''' <summary>
    ''' Only the first datagram is returned; when the MTU splits the data, the rest is read with
    ''' further PeerReceive calls.
    ''' </summary>
    Private Function SendText(ByVal sText As String) As String
        m_oForm.tbDataToSend.Text = sText
        m_oForm.cbSend.PerformClick()
        Return PeerReceive()
    End Function

    <Fact>
    Public Sub StartShowsHostAndAddresses()
        Assert.StartsWith("Melnorel UDP-Tester ", m_oForm.Text)
        Assert.Contains(" on " & Dns.GetHostName & " (", m_oForm.Text)
        ' Items 0 and 1 are fixed; for the host's IPv4 addresses only their presence is checked.
        Assert.Equal("0.0.0.0", m_oForm.comboIpAddress.Items(0))
        Assert.Equal("127.0.0.1", m_oForm.comboIpAddress.Items(1))
        For Each oAdr As IPAddress In Dns.GetHostAddresses(Dns.GetHostName)
            If oAdr.AddressFamily = AddressFamily.InterNetwork Then Assert.Contains(oAdr.ToString, m_oForm.comboIpAddress.Items.Cast(Of String))
        Next
    End Sub

    <Fact>
    Public Sub ReceiveTogglesAndShowsState()
        Dim iPort As Integer = StartReceive()
        ' The button turns Yellow after binding and Lime once a datagram has arrived; a second
        ' click stops receiving and restores the default colour.
        Assert.Equal(Color.Yellow, m_oForm.cbReceive.BackColor)
        SendTo(iPort, "x")
        WaitFor(Function() m_oForm.cbReceive.BackColor = Color.Lime)
        m_oForm.cbReceive.PerformClick()
        Assert.Equal(SystemColors.Control, m_oForm.cbReceive.BackColor)
        ' A port that does not exist cannot be bound.
        StartReceive(70000)
        Assert.Equal(Color.Red, m_oForm.cbReceive.BackColor)
    End Sub

    <Fact>
    Public Sub LogShowsEncodingEscapesAndHex()
        m_oForm.chbLogReceivedData.Checked = True
        Assert.True(m_oForm.encselUdp.SelectEncodingByName("utf-8"))
        Dim iPort As Integer = StartReceive()
        SendTo(iPort, "ä" & vbCr)
        ' UTF-8 decoding gives back "ä"; the trailing CR may show as CR or LF in the rich text
        ' box, so either is accepted.
        WaitFor(Function() m_oForm.RalvibexRichTextBoxEx1.Text = "ä" & vbCr OrElse m_oForm.RalvibexRichTextBoxEx1.Text = "ä" & vbLf)
        m_oForm.chbEscapeSequences.Checked = True
        SendTo(iPort, "ä" & vbCr)
        ' With escapes on, the CR shows as \r, and each new entry follows a line feed.
        WaitFor(Function() m_oForm.RalvibexRichTextBoxEx1.Text.EndsWith(vbLf & "ä\r"))
        m_oForm.chbHexDump.Checked = True
        SendTo(iPort, "ä" & vbCr)
        ' The hex dump is taken of the escaped text: E4 is "ä" as one character, 5C 72 the
        ' backslash and r.
        WaitFor(Function() m_oForm.RalvibexRichTextBoxEx1.Text.EndsWith(vbLf & "E4 5C 72"))
    End Sub

    <Fact>
    Public Sub ReceiveIntoFileAppendsEachDatagram()
        Dim sFile As String = IO.Path.GetTempFileName
        ' GetTempFileName creates the file; deleting it lets the wait prove that receiving creates
        ' it again.
        IO.File.Delete(sFile)
        Dim iPort As Integer = StartReceive()
        ' As the receive_into_file option sets it:
        m_oForm.labFileNameRcv.Text = sFile
        m_oForm.labFileNameRcv.Visible = True
        m_oForm.cbReceiveDataIntoFile.BackColor = Color.Cyan
        SendTo(iPort, "ab")
        SendTo(iPort, "cd")
        WaitFor(Function() IO.File.Exists(sFile) AndAlso IO.File.ReadAllText(sFile) = "abcd")
        m_oForm.cbReceiveDataIntoFile.PerformClick()
        ' Clicking the button ends file mode: it turns Lime and the file name is hidden.
        Assert.Equal(Color.Lime, m_oForm.cbReceiveDataIntoFile.BackColor)
        Assert.False(m_oForm.labFileNameRcv.Visible)
        IO.File.Delete(sFile)
    End Sub

    <Fact>
    Public Sub ResetReceiveStopsAndClears()
        m_oForm.chbLogReceivedData.Checked = True
        Dim iPort As Integer = StartReceive()
        SendTo(iPort, "x")
        WaitFor(Function() m_oForm.RalvibexRichTextBoxEx1.TextLength > 0)
        m_oForm.cbResetRcv.PerformClick()
        Assert.Equal(SystemColors.Control, m_oForm.cbReceive.BackColor)
        Assert.Equal("", m_oForm.RalvibexRichTextBoxEx1.Text)
        ' The port is free again, and editing the port resets too.
        Using oUdp As New UdpClient(New IPEndPoint(IPAddress.Loopback, iPort))
        End Using
        StartReceive()
        m_oForm.comboUdpPort.Text = "1"
        Assert.Equal(SystemColors.Control, m_oForm.cbReceive.BackColor)
    End Sub

    <Fact>
    Public Sub SendUdpPlainEscapedHexAndSplitAtMtu()
        ' Without options the text goes out literally, backslash included.
        Assert.Equal("A\tB", SendText("A\tB"))
        WaitFor(Function() m_oForm.cbSend.BackColor = Color.Lime)
        m_oForm.chbSndEsc.Checked = True
        Assert.Equal("A" & vbTab & "B", SendText("A\tB"))
        m_oForm.chbSndHex.Checked = True
        ' With hex on, "0x41 0x42" goes out as the two bytes of "AB".
        Assert.Equal("AB", SendText("0x41 0x42"))
        m_oForm.chbSndHex.Checked = False
        m_oForm.chbSndEsc.Checked = False
        m_oForm.tbMtuSize.Text = "2"
        ' MTU 2 splits "abcde" into datagrams of 2, 2 and 1 bytes; SendText returns only the
        ' first.
        Assert.Equal("ab", SendText("abcde"))
        Assert.Equal("cd", PeerReceive())
        Assert.Equal("e", PeerReceive())
        ' The Broadcast box only swaps the address; nothing is sent here.
        m_oForm.chbBroadcastSnd.Checked = True
        Assert.Equal("255.255.255.255", m_oForm.tbRemoteIp.Text)
        m_oForm.chbBroadcastSnd.Checked = False
        Assert.Equal("127.0.0.1", m_oForm.tbRemoteIp.Text)
    End Sub

    <Fact>
    Public Sub SendTcpReportsOkOrError()
        m_oForm.rbSndTcp.PerformClick()
        Assert.True(m_oForm.panelTcpStatus.Visible)
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        Dim iPort As Integer = CType(oListener.LocalEndpoint, IPEndPoint).Port
        m_oForm.tbRemotePort.Text = CStr(iPort)
        m_oForm.tbDataToSend.Text = "hello"
        m_oForm.cbSend.PerformClick()
        ' ReadToEnd returns only once the sender shuts down its side, so the whole text is
        ' checked.
        Using oClient As TcpClient = oListener.AcceptTcpClient
            Assert.Equal("hello", New IO.StreamReader(oClient.GetStream).ReadToEnd)
        End Using
        WaitFor(Function() m_oForm.labTcpStatus.Text = "OK" AndAlso m_oForm.cbSend.BackColor = Color.Lime)
        oListener.Stop()
        ' With the listener stopped the connection is refused, which turns the button Red and
        ' leaves a status other than OK.
        m_oForm.cbSend.PerformClick()
        WaitFor(Function() m_oForm.cbSend.BackColor = Color.Red)
        Assert.NotEqual("OK", m_oForm.labTcpStatus.Text)
    End Sub

    <Fact>
    Public Sub SendFileSendsOrTurnsRed()
        ' SendFile is private, so it is called through reflection; its Boolean result tells
        ' whether the data was sent.
        Dim fnSendFile As Reflection.MethodInfo = GetType(frmMain).GetMethod("SendFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim sFile As String = IO.Path.GetTempFileName
        ' A fresh temp file is empty, and sending it fails.
        Assert.False(CBool(fnSendFile.Invoke(m_oForm, {sFile})))
        Assert.Equal(Color.Red, m_oForm.cbSendDataFromFile.BackColor)
        IO.File.WriteAllText(sFile, "file data")
        Assert.True(CBool(fnSendFile.Invoke(m_oForm, {sFile})))
        Assert.Equal("file data", PeerReceive())
        Assert.Equal(Color.Lime, m_oForm.cbSendDataFromFile.BackColor)
        IO.File.Delete(sFile)
    End Sub

    <Fact>
    Public Sub ForwardSendsReceivedDataOn()
        m_oForm.chbForwardReceivedData.Checked = True
        SendTo(StartReceive(), "fw")
        ' Once the form has received, the same data must reach the peer, which is the send target.
        WaitFor(Function() m_oForm.cbReceive.BackColor = Color.Lime)
        Assert.Equal("fw", PeerReceive())
    End Sub

    <Fact>
    Public Sub ResetSendClearsState()
        SendText("x")
        WaitFor(Function() m_oForm.cbSend.BackColor = Color.Lime)
        m_oForm.cbResetSnd.PerformClick()
        ' Reset restores the default colour, and a later send still works.
        Assert.Equal(SystemColors.Control, m_oForm.cbSend.BackColor)
        Assert.Equal("y", SendText("y"))
    End Sub

    <Fact>
    Public Sub CommandLineOptionsDriveTheProgram()
        Dim iRcvPort As Integer = FreePort()
        Dim sSendFile As String = IO.Path.GetTempFileName
        Dim sRcvFile As String = IO.Path.GetTempFileName
        IO.File.WriteAllText(sSendFile, "from file")
        IO.File.Delete(sRcvFile)
        ' Runs the built program under mono as a separate process with the given arguments.
        Dim fnStart As Func(Of String, Process) = Function(sArgs) Process.Start(New ProcessStartInfo("mono", """" & GetType(frmMain).Assembly.Location & """ " & sArgs) With {.UseShellExecute = False})
        ' MTU=4 splits "from file" into "from", " fil" and "e"; forward=1 passes what the program
        ' receives on to the peer.
        Dim oProc As Process = fnStart("logging=1 forward=1 MTU=4 udp_encoding=65001" &
            " receive_into_file=" & sRcvFile & " receive_address=127.0.0.1 receive_port=" & iRcvPort &
            " send_to_address=127.0.0.1 send_to_port=" & PeerPort & " send_protocol=udp send_file=" & sSendFile)
        Dim oProcTcp As Process = Nothing, oListener As New TcpListener(IPAddress.Loopback, 0)
        Try
            ' Starting the process can take far longer than the usual three seconds.
            m_oPeer.Client.ReceiveTimeout = 20000
            Assert.Equal("from", PeerReceive())
            Assert.Equal(" fil", PeerReceive())
            Assert.Equal("e", PeerReceive())
            SendTo(iRcvPort, "ü")
            ' "ü" is sent as UTF-8 bytes C3 BC; PeerReceive maps each byte to its own character,
            ' so bytes forwarded unchanged read as "Ã¼".
            Assert.Equal("Ã¼", PeerReceive())
            ' The file holds the received bytes, which ReadAllText reads back as UTF-8 "ü".
            WaitFor(Function() IO.File.Exists(sRcvFile) AndAlso IO.File.ReadAllText(sRcvFile) = "ü")
            ' send_protocol=tcp sends the file over TCP.
            oListener.Start()
            oProcTcp = fnStart("send_to_address=127.0.0.1 send_to_port=" & CType(oListener.LocalEndpoint, IPEndPoint).Port & " send_protocol=tcp send_file=" & sSendFile)
            ' Accepting asynchronously with a 20-second wait keeps a program that never connects
            ' from hanging the test.
            Dim oAccept As Threading.Tasks.Task(Of TcpClient) = oListener.AcceptTcpClientAsync
            Assert.True(oAccept.Wait(20000))
            Using oClient As TcpClient = oAccept.Result
                Assert.Equal("from file", New IO.StreamReader(oClient.GetStream).ReadToEnd)
            End Using
        Finally
            ' Both programs are killed so that neither outlives the test.
            oProc.Kill()
            If oProcTcp IsNot Nothing Then oProcTcp.Kill()
            oListener.Stop()
            IO.File.Delete(sSendFile)
            IO.File.Delete(sRcvFile)
        End Try
    End Sub
End Class
