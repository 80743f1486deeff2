' Sends one block of data over a new TCP connection without blocking the caller. evReady tells
' the outcome, Nothing on success or else the error text, on the thread that created the sender.
Imports System.Net.Sockets
Imports System.Threading

Public Class cTcpSendAsync
    Implements IDisposable

    Public Event evReady(ByVal sender As cTcpSendAsync, ByVal sError As String)

    Private m_sServer As String
    Private m_iPort As Integer
    Private m_abyData() As Byte
    Private m_oTcp As TcpClient
    Private m_oSyncCtx As SynchronizationContext = SynchronizationContext.Current

    Public Sub New(ByVal sServer As String, ByVal iPort As Integer)
        m_sServer = sServer
        m_iPort = iPort
    End Sub

    ''' <summary>
    ''' Starts connecting; False if the connection cannot even be started.
    ''' </summary>
    Public Function SendData(ByVal aby() As Byte) As Boolean
        Try
            m_abyData = aby
            m_oTcp = New TcpClient()
            m_oTcp.BeginConnect(m_sServer, m_iPort, AddressOf ConnectCallback, m_oTcp)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub ConnectCallback(ByVal ar As IAsyncResult)
        Dim oTcp As TcpClient = CType(ar.AsyncState, TcpClient)
        Dim sError As String = Nothing
        Try
            oTcp.EndConnect(ar)
            oTcp.GetStream.Write(m_abyData, 0, m_abyData.Length)
            oTcp.Client.Shutdown(SocketShutdown.Send)
        Catch ex As Exception
            sError = ex.Message
        End Try
        oTcp.Close()
        If m_oSyncCtx IsNot Nothing Then
            m_oSyncCtx.Post(Sub(o) RaiseEvent evReady(Me, sError), Nothing)
        Else
            RaiseEvent evReady(Me, sError)
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_oTcp IsNot Nothing Then m_oTcp.Close()
        m_oTcp = Nothing
    End Sub
End Class
