' A UDP socket as a control. Receive binds to an address and port and raises evUdpDataArrival
' for each datagram; Send splits the data into datagrams of at most Mtu bytes and raises
' evUdpSendComplete. Events reach the thread that owns the control's window.
Imports System.Net
Imports System.Net.Sockets

Public Class ctlUdpSock
    Inherits UserControl

    Public Event evUdpDataArrival(ByVal sender As ctlUdpSock, ByVal aby() As Byte)
    Public Event evUdpSendComplete(ByVal sender As ctlUdpSock, ByVal lCnt As Integer)

    Private m_oUdp As UdpClient

    ''' <summary>
    ''' True while the socket receives.
    ''' </summary>
    Public Property IsBusy As Boolean
    ''' <summary>
    ''' Largest datagram Send writes; 0 or less sends the data in one datagram.
    ''' </summary>
    Public Property Mtu As Integer = 1454

    ''' <summary>
    ''' Binds to sIp and iPort and starts receiving; False if the bind fails.
    ''' </summary>
    Public Function Receive(ByVal iPort As Integer, ByVal sIp As String) As Boolean
        StopUdp()
        Try
            m_oUdp = New UdpClient(New IPEndPoint(IPAddress.Parse(sIp), iPort))
            m_oUdp.BeginReceive(AddressOf ReceiveCallback, m_oUdp)
        Catch ex As Exception
            StopUdp()
            Return False
        End Try
        IsBusy = True
        Return True
    End Function

    Private Sub ReceiveCallback(ByVal ar As IAsyncResult)
        Dim oUdp As UdpClient = CType(ar.AsyncState, UdpClient)
        Dim oFrom As IPEndPoint = Nothing
        Dim aby() As Byte
        Try
            aby = oUdp.EndReceive(ar, oFrom)
            oUdp.BeginReceive(AddressOf ReceiveCallback, oUdp)
        Catch ex As Exception
            ' The socket was closed by StopUdp.
            Exit Sub
        End Try
        RaiseOnOwnThread(Sub() RaiseEvent evUdpDataArrival(Me, aby))
    End Sub

    ''' <summary>
    ''' Sends aby to sIp:iPort in pieces of at most Mtu bytes; False if it cannot be sent.
    ''' </summary>
    Public Function Send(ByVal aby() As Byte, ByVal sIp As String, ByVal iPort As Integer, ByVal bBroadcast As Boolean) As Boolean
        Try
            If m_oUdp Is Nothing Then m_oUdp = New UdpClient()
            m_oUdp.EnableBroadcast = bBroadcast
            Dim iPart As Integer = If(Mtu > 0, Mtu, Math.Max(aby.Length, 1))
            Dim iPos As Integer = 0
            Do
                Dim abyPart(Math.Min(iPart, aby.Length - iPos) - 1) As Byte
                Array.Copy(aby, iPos, abyPart, 0, abyPart.Length)
                m_oUdp.Send(abyPart, abyPart.Length, sIp, iPort)
                iPos += abyPart.Length
            Loop While iPos < aby.Length
        Catch ex As Exception
            Return False
        End Try
        RaiseOnOwnThread(Sub() RaiseEvent evUdpSendComplete(Me, aby.Length))
        Return True
    End Function

    ''' <summary>
    ''' Closes the socket; the next Send opens a new one.
    ''' </summary>
    Public Sub StopUdp()
        IsBusy = False
        If m_oUdp IsNot Nothing Then m_oUdp.Close()
        m_oUdp = Nothing
    End Sub

    Private Sub RaiseOnOwnThread(ByVal d As MethodInvoker)
        If Me.IsHandleCreated AndAlso Not Me.IsDisposed Then
            Me.BeginInvoke(d)
        Else
            d()
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then StopUdp()
        MyBase.Dispose(disposing)
    End Sub
End Class
