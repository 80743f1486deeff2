' One TCP connection: reads on a background loop and raises evIncomingData with each chunk as
' Latin-1 text (one character per byte); evDisconnected follows once the connection has ended.
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Each completed read decodes its bytes, raises evIncomingData and only then calls StartReceive
''' again, so one read is outstanding at a time and handlers see chunks in order on the callback
''' thread. A read that returns nothing or throws closes the socket before evDisconnected is raised.
''' Send writes synchronously on the caller's thread and drops its errors.
''' </summary>
Public Class ctlTcpRcp
    Friend Shared ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)

    Public Event evIncomingData(ByRef sData As String)
    Public Event evDisconnected(ByVal sender As ctlTcpRcp)

    Private m_oTcp As TcpClient
    Private m_oStream As NetworkStream
    Private m_abyBuf(8191) As Byte

    Friend Sub New(ByVal oTcp As TcpClient)
        m_oTcp = oTcp
        m_oStream = oTcp.GetStream
        RemoteIP = CType(oTcp.Client.RemoteEndPoint, IPEndPoint).Address.ToString
    End Sub

    Public ReadOnly Property RemoteIP As String

    Friend Sub StartReceive()
        Try
            m_oStream.BeginRead(m_abyBuf, 0, m_abyBuf.Length, AddressOf ReadCallback, Nothing)
        Catch ex As Exception
            Disconnect()
            RaiseEvent evDisconnected(Me)
        End Try
    End Sub

    Private Sub ReadCallback(ByVal ar As IAsyncResult)
        Dim iLen As Integer = 0
        Try
            iLen = m_oStream.EndRead(ar)
        Catch ex As Exception
        End Try
        ' A zero count means the peer has closed; a failed EndRead leaves iLen at 0 and so takes
        ' the same path.
        If iLen > 0 Then
            Dim sData As String = Latin1.GetString(m_abyBuf, 0, iLen)
            RaiseEvent evIncomingData(sData)
            StartReceive()
        Else
            Disconnect()
            RaiseEvent evDisconnected(Me)
        End If
    End Sub

    Public Sub Send(ByVal aby() As Byte)
        Try
            m_oStream.Write(aby, 0, aby.Length)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Disconnect()
        m_oTcp.Close()
    End Sub
End Class
