' Base of every protocol handler. Init ties it to a connection, whose incoming data it passes on
' as evTcpIncomingData; Dispose raises evDispose and, unless DisconnectTcpAtDispose was cleared,
' closes the connection.
Imports RalvibexVbLib

Public MustInherit Class cRcpBase
    Implements IRcp

    Protected Event evTcpIncomingData(ByRef sData As String, ByRef bThisIsForMe As Boolean)
    Protected Event evDispose()

    Private WithEvents m_oTcp As ctlTcpRcp
    Private m_bDisposed As Boolean = False
    Protected p_sRemoteHostName As String = ""
    ''' <summary>
    ''' Status texts of the handler, one entry per status index.
    ''' </summary>
    Protected p_losStatus As New List(Of String) From {""}

    Public Property DisconnectTcpAtDispose As Boolean = True Implements IRcp.DisconnectTcpAtDispose

    Public Sub New()
        ObjNew(Me)
    End Sub

    Public Sub Init(ByVal oTcp As ctlTcpRcp) Implements IRcp.Init
        m_oTcp = oTcp
    End Sub

    Public ReadOnly Property Tcp As ctlTcpRcp
        Get
            Return m_oTcp
        End Get
    End Property

    Private Sub m_oTcp_evIncomingData(ByRef sData As String) Handles m_oTcp.evIncomingData
        Dim bThisIsForMe As Boolean = False
        RaiseEvent evTcpIncomingData(sData, bThisIsForMe)
    End Sub

    Protected Sub TcpSend(ByVal aby() As Byte)
        If m_oTcp IsNot Nothing Then m_oTcp.Send(aby)
    End Sub

    Protected Sub TcpSend(ByVal sData As String)
        TcpSend(ctlTcpRcp.Latin1.GetBytes(sData))
    End Sub

    Protected Sub TcpDisconnect()
        If m_oTcp IsNot Nothing Then m_oTcp.Disconnect()
    End Sub

    Public Sub Dispose() Implements IRcp.Dispose
        If ObjDisposed(Me, m_bDisposed) Then Exit Sub
        RaiseEvent evDispose()
        If DisconnectTcpAtDispose Then TcpDisconnect()
        m_oTcp = Nothing
    End Sub
End Class
