' Serves HTTP GET requests on one TCP connection. Incoming chunks are buffered until they hold a
' full GET request line; from then on every chunk goes to m_oDefragLines, whose evLineComplete
' event handles each line. Each request's path and query are announced to TcpMgr, so other modules
' can supply the content or take the request over. Otherwise the path is mapped below m_sRootDir,
' checked to stay inside it, and the file is sent. SendHttpStatus writes the status line using the
' version saved by GetPathFromUrl, so it relies on a request line having been parsed first.
Imports System.Text
Imports RalvibexVbLib

''' <summary>
''' Generic HTTP server
''' </summary>
''' <remarks>
''' Version 1: called when a HTTP get comes in. Looks for a file in the config-HTTPRootDir. If found, the content is delivered.
''' </remarks>
Partial Public Class cRcpSvrHttp
    Inherits cRcpBase
    ''' <summary>
    ''' Both values go into the Server header of every response.
    ''' </summary>
    Private Const cnstHttpSvrName = "RalvibexHttpSvr"
    Private Const cnstHttpSvrVersion = "1.0.0.1"

    ''' <summary>
    ''' The spaces are part of the markers, so GetPathFromUrl matches only "GET " at the very start
    ''' and " HTTP/" after the path.
    ''' </summary>
    Private Const cnstGet = "GET "
    Private Const cnstHttp = " HTTP/"

    ''' <summary>
    ''' If this is empty, every request that no other module answers ends with 423 Locked.
    ''' </summary>
    Private m_sRootDir As String
    ''' <summary>
    ''' Version digits of the last parsed request line, for example "1.1"; used in every status
    ''' line.
    ''' </summary>
    Private m_sHttpVer As String
    Private m_iMyStatusIdx As Integer
    Private WithEvents m_oDefragLines As cDefragLines


    ''' <summary>
    ''' A server without root folder: only modules answering through TcpMgr serve content.
    ''' </summary>
    Public Sub New()
        m_oDefragLines = New cDefragLines
        AddHandler evTcpIncomingData, AddressOf EventhandlerTcpIncomingData
        AddHandler evDispose, AddressOf EventhandlerDispose
    End Sub

    Public Sub New(ByVal sHttpRootDir As String)
        MyClass.New()
        RalvibexVb_AddBackslash(sHttpRootDir)
        m_sRootDir = sHttpRootDir
    End Sub

    ' =================================================================================================================
    ''' <summary>
    ''' Called always when a TCP connection event happened.
    ''' </summary>
    Private Sub EventhandlerTcpIncomingData(ByRef sData As String, ByRef bThisIsForMe As Boolean)
        ' Static locals in an instance method keep their value per instance, so once a request is
        ' detected, all later data on this connection goes straight to the line splitter.
        Static bIsForMe As Boolean = False
        If bIsForMe Then
            If m_oDefragLines IsNot Nothing Then
                m_oDefragLines.Analyse(sData)
            End If
        Else
            ' Collects fragments until the request line is complete: "GE" and then "T / HTTP/1.1"
            ' plus CR match only after the second chunk, because GetPathFromUrl needs the CR.
            Static soData As New StringBuilder
            soData.Append(sData)
            If Len(GetPathFromUrl(soData.ToString)) Then
                bThisIsForMe = True
                'Now set the static variable, so that this code is no longer executed after detecting the first GET
                bIsForMe = True

                p_sRemoteHostName = HostTab.GetNameFromIpAddress(Tcp.RemoteIP)
                ' Replays the buffered text through this method with bIsForMe now set, so the
                ' first request line reaches the line splitter too.
                Call EventhandlerTcpIncomingData(soData.ToString, False)
                soData.Clear()

            End If
        End If
    End Sub

    ' ==================================================================================================================
    ''' <summary>
    ''' Dispose the defrag-lines-object.
    ''' </summary>
    Private Sub EventhandlerDispose()
        DisposeObj(m_oDefragLines)
    End Sub

    Private Sub m_oDefragLines_evLineComplete(ByRef sLine As String) Handles m_oDefragLines.evLineComplete
        ' A CR is appended because GetPathFromUrl looks for one after the version, and the line it
        ' receives here has no terminator.
        Dim sUrl As String = GetPathFromUrl(sLine & vbCr)
        If Len(sUrl) Then
            Dim sMore As String()
            ' "a.png?x=1" gives sUrl "a.png" and sMoreParams "x=1"; a path such as "?x" leaves
            ' sUrl empty, and no response is sent.
            sMore = Split(sUrl, "?")
            sUrl = sMore(0)
            If Len(sUrl) Then
                Dim sMoreParams As String = ""
                If sMore.Length > 1 Then
                    sMoreParams = sMore(1)
                End If
                LogMgr.LogMsg(Me, "cRcpSvrHttp: navigating to '" & sUrl & "'" & sMoreParams, LogLevels.Contents)
                p_losStatus(m_iMyStatusIdx) = "navigating '" & sUrl & "'" & sMoreParams

                'Announce the URL, so it can be modified by other modules, for example by a battery heat pump.
                Dim btContent() As Byte = Nothing
                Dim bHandledElsewhere As Boolean = False
                ' Other modules may fill btContent, or set the flag to say they answer the request
                ' themselves.
                TcpMgr.TelveRen_AnnounceHttpRequest(Me, sUrl, sMoreParams, btContent, bHandledElsewhere)

                If bHandledElsewhere Then Exit Sub
                'Standard situation: This svr should deliver the content
                If btContent Is Nothing Then
                    'Do we know and allow the root dir (otherwise only external modules are allowed to handle the HTTP request.
                    If Len(m_sRootDir) = 0 Then
                        'ok external modules decide.
                        SendHttpStatus("423 Locked", True)
                        Exit Sub
                    End If

                    'Ensure that the relative path points to the Root-Dir by fixing leading slashes and preventing ../ escapes
                    sUrl = Replace(sUrl, "/", "\")
                    ' The path is already percent-decoded, so an encoded "%2e%2e/" also arrives
                    ' here as "..\" and is refused.
                    If sUrl.Contains("..\") OrElse sUrl.Contains(":\") OrElse sUrl.StartsWith("\\") Then
                        ' Directory traversal attempt
                        SendHttpStatus("403 Forbidden", True)
                        Exit Sub
                    End If
                    'Ensure the directory is existing
                    Try
                        ' A missing root folder is created; if that fails, the request gets 403.
                        If Not IO.Directory.Exists(m_sRootDir) Then IO.Directory.CreateDirectory(m_sRootDir)
                    Catch ex As Exception
                        SendHttpStatus("403 Forbidden", True)
                        Exit Sub
                    End Try
                    ' GetPathFromUrl strips the leading slash, so "GET /a.png" maps to the root
                    ' folder followed by "a.png".
                    sUrl = m_sRootDir & sUrl
                    'Resolve the full path and make sure it stays below the Root-Dir.
                    Dim sFullRoot As String
                    Dim sFullPath As String
                    Try
                        ' GetFullPath throws on invalid path characters; those requests are
                        ' answered with 404.
                        sFullRoot = IO.Path.GetFullPath(m_sRootDir)
                        sFullPath = IO.Path.GetFullPath(sUrl)
                    Catch ex As Exception
                        SendHttpStatus("404 Not Found", True)
                        Exit Sub
                    End Try
                    ' The trailing separator makes the prefix test exact: with root "C:\web\", a
                    ' path "C:\webX\f" does not pass.
                    If Not sFullRoot.EndsWith(IO.Path.DirectorySeparatorChar) Then
                        sFullRoot &= IO.Path.DirectorySeparatorChar
                    End If
                    ' Windows paths are case-insensitive, so the comparison ignores case.
                    If Not sFullPath.StartsWith(sFullRoot, StringComparison.OrdinalIgnoreCase) Then
                        SendHttpStatus("403 Forbidden", True)
                        Exit Sub
                    End If
                    ' From here on sUrl holds the full path; its extension picks the Content-Type
                    ' below.
                    sUrl = sFullPath
                    'This one will prevent access to parent-dirs or root-dirs or UNC.
                    If Not IO.File.Exists(sUrl) Then
                        'I consider that there are no subdirs by purpose.
                        SendHttpStatus("404 Not Found", True)
                        Exit Sub
                    End If

                    'We can deliver the content
                    btContent = RalvibexVb_FileRead(sUrl)
                End If
                Dim oMoreParams As New StringBuilder
                ' The length is in bytes, which matches the raw bytes TcpSend writes next.
                oMoreParams.Append("Content-Length: " & btContent.Length & vbCrLf)
                oMoreParams.Append("Content-Language: de" & vbCrLf)
                ' If a module supplied the content, sUrl is still the request path, so its
                ' extension decides the type; unknown extensions such as ".css" are sent as
                ' text/html.
                Select Case LCase(IO.Path.GetExtension(sUrl))
                    Case ".jpg", ".jpeg", ".jpe"
                        oMoreParams.Append("Content-Type: image/jpeg" & vbCrLf)
                    Case ".bmp"
                        oMoreParams.Append("Content-Type: image/bmp" & vbCrLf)
                    Case ".gif"
                        oMoreParams.Append("Content-Type: image/gif" & vbCrLf)
                    Case ".png"
                        oMoreParams.Append("Content-Type: image/png" & vbCrLf)
                    Case Else
                        oMoreParams.Append("Content-Type: text/html" & vbCrLf)
                End Select
                ' SendHttpStatus appends these headers verbatim, so this empty line ends the
                ' header block.
                oMoreParams.Append(vbCrLf)
                ' Successful responses keep the connection open for further requests.
                SendHttpStatus("200 OK", False, oMoreParams.ToString)
                TcpSend(btContent)   'Binary!
                LogMgr.LogMsg(Me, "cRcpSvrHttp: data sent!", LogLevels.Contents)
            End If
        End If
    End Sub

    ''' <summary>
    ''' looks for "GET " and " HTTP/" in sData. Returns null if thid ist not a HTTP GET
    ''' </summary>
    ''' <remarks>Save the HTTP-version for later use in SendHttpStatus()</remarks>
    Private Function GetPathFromUrl(ByRef sData As String) As String
        ' InStr is 1-based. For "GET /a HTTP/1.1"+CR: iGet=1, iHttp=7, and iCr=16, so iVerLen=3
        ' gives version "1.1". iPathLen=1 then gives path "a", without the leading slash.
        Dim iGet As Integer = InStr(sData, cnstGet)
        If iGet = 1 Then
            Dim iHttp As Integer = InStr(iGet, sData, cnstHttp)
            If iHttp > iGet Then
                Dim iCr As Integer = InStr(iHttp, sData, vbCr)
                If iCr > iHttp Then
                    Dim iVerLen As Integer = iCr - iHttp - Len(cnstHttp)
                    ' Only versions of 2 to 5 characters are accepted; anything else is not
                    ' treated as a GET.
                    If iVerLen > 1 And iVerLen < 6 Then
                        'Ok save the version 
                        m_sHttpVer = sData.Substring(iHttp + Len(cnstHttp) - 1, iVerLen)
                        Dim iPathLen As Integer = iHttp - iGet - Len(cnstGet) - 1
                        Dim sPath As String = sData.Substring(iGet + Len(cnstGet), iPathLen)
                        ' A path containing CR or LF is rejected before it is decoded.
                        If InStr(sPath, vbCr) = 0 And InStr(sPath, vbLf) = 0 Then
                            sPath = System.Uri.UnescapeDataString(sPath)
                            ' "GET / HTTP/1.1" yields an empty path, which is served as
                            ' index.html.
                            If Len(sPath) = 0 Then sPath = "index.html"
                            Return sPath
                        End If
                    End If
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' With bClose, a "Connection: close" header is sent and the connection is dropped after the
    ''' headers. Callers that pass sMoreParams supply their own terminating empty line.
    ''' </summary>
    Public Sub SendHttpStatus(ByRef sHttpStatus As String, Optional bClose As Boolean = False, Optional sMoreParams As String = Nothing)
        LogMgr.LogMsg(Me, "cRcpSvrHttp: SendHttpStatus '" & sHttpStatus & "'", LogLevels.Contents)
        p_losStatus(m_iMyStatusIdx) = "HTTP/" & m_sHttpVer & " Status " & sHttpStatus
        Dim soHttpStatus As New StringBuilder
        soHttpStatus.Append("HTTP/" & m_sHttpVer & " " & sHttpStatus & vbCrLf)
        soHttpStatus.Append("Server: " & cnstHttpSvrName & "/" & cnstHttpSvrVersion & " (Windows)" & vbCrLf)
        If bClose Then
            soHttpStatus.Append("Connection: close" & vbCrLf)
        Else
            soHttpStatus.Append("Connection: Keep-Alive" & vbCrLf)
        End If

        If sMoreParams IsNot Nothing Then soHttpStatus.Append(sMoreParams)


        TcpSend(soHttpStatus.ToString)
        If bClose Then
            TcpDisconnect()
        End If
    End Sub

End Class
