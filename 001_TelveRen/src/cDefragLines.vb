' Joins text chunks into lines: each complete line (ended by LF, a CR before it removed) is raised
' as evLineComplete; the rest waits for the next chunk.
Public Class cDefragLines
    Implements IDisposable

    Public Event evLineComplete(ByRef sLine As String)

    Private m_soBuffer As New Text.StringBuilder

    Public Sub Analyse(ByVal sData As String)
        If m_soBuffer Is Nothing Then Exit Sub
        m_soBuffer.Append(sData)
        Dim i As Integer = m_soBuffer.ToString.IndexOf(vbLf)
        Do While i >= 0
            Dim sLine As String = m_soBuffer.ToString(0, i)
            m_soBuffer.Remove(0, i + 1)
            If sLine.EndsWith(vbCr) Then sLine = sLine.Substring(0, sLine.Length - 1)
            RaiseEvent evLineComplete(sLine)
            ' A handler may have disposed this object.
            If m_soBuffer Is Nothing Then Exit Sub
            i = m_soBuffer.ToString.IndexOf(vbLf)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_soBuffer = Nothing
    End Sub
End Class
