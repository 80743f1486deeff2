' Host names of remote addresses.
Public Module HostTab
    ''' <summary>
    ''' The DNS name of sIp, or sIp itself if it has none.
    ''' </summary>
    Public Function GetNameFromIpAddress(ByVal sIp As String) As String
        Try
            Return Net.Dns.GetHostEntry(sIp).HostName
        Catch ex As Exception
            Return sIp
        End Try
    End Function
End Module
