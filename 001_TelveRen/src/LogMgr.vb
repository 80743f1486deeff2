' Log of the protocol handlers, written to the trace listeners.
Public Enum LogLevels
    Contents
End Enum

Public Module LogMgr
    Public Sub LogMsg(ByVal oSender As Object, ByVal sMsg As String, ByVal eLevel As LogLevels)
        Diagnostics.Trace.WriteLine(sMsg, eLevel.ToString)
    End Sub
End Module
