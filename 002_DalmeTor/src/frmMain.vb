' A Windows Forms tester that receives UDP datagrams on a chosen local address and port and sends
' data to a remote host by UDP or TCP. On load it fills the address list, builds the window title,
' and applies command-line options that can start reception, name a recording file and send a file
' at once. Each arriving datagram goes through ctlUdpSockRcv_evUdpDataArrival, which may append it
' to the file, show it in the rich text box and forward it through SendData. Button back colors
' act as shared state that handlers test: Control means idle, Yellow pending, Lime success, Red
' failure and Cyan recording into a file. Editing the receive port or address text stops reception
' and recording, so load applies address and port before the file name.
Option Explicit On
Option Infer Off

Imports RalvibexVbLib.RalvibexVbLib
Imports RalvibexVbLib.cObjectMgr

Public Class frmMain
    ''' <summary>
    ''' Set True after a successful file append; StopReceiveDataIntoFile reads it to color the
    ''' record button Lime when something was written or Control when nothing was, then clears it.
    ''' </summary>
    Private m_bReceivedDataStoredIntoFile As Boolean = False

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sAddresses As String
        Dim sTitle As String
        Dim sVal As String

        ' Set IP addresses into combo box comboIpAddress:
        comboIpAddress.Items.Clear()
        ' The wildcard and loopback entries always come first; the loop then adds only the host's
        ' IPv4 addresses.
        comboIpAddress.Items.Add("0.0.0.0")
        comboIpAddress.Items.Add("127.0.0.1")
        sAddresses = ""
        For Each adr As Net.IPAddress In Net.Dns.GetHostAddresses(Net.Dns.GetHostName)
            If adr.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                comboIpAddress.Items.Add(adr.ToString)
                ' Len gives an Integer that converts to True when non-zero, so a comma goes only
                ' between addresses, giving "A,B" rather than ",A,B".
                If sAddresses.Length Then sAddresses &= ","
                sAddresses &= adr.ToString
            End If
        Next

        ' Append host name and IP addresses to form header:
        ' #####################################################################################
        sTitle = "Melnorel UDP-Tester " & Application.ProductVersion
        ' If this append throws, the title keeps only the product name and version.
        Try
            sTitle &= " on " & Net.Dns.GetHostName & " (" & sAddresses & ")"
        Catch ex As Exception
        End Try
        Me.Text = sTitle

        '#### init the RalvibexVbLib
        RalvibexVb_Init("", "0", "de-DE", False, ",", Nothing)

        '######## RECEIVING #################################################
        ' Set receiving options:
        ' Logging activated:
        ' ##########################################################
        sVal = RalvibexVb_CmdLineArgs.GetValue("logging", "")
        ' An option that is absent or empty leaves the designer's checkbox state unchanged; the
        ' same pattern applies to each option below.
        If Len(sVal) Then Me.chbLogReceivedData.Checked = RalvibexVb_String2Boolean(sVal)

        ' Forward received data activated:
        ' ###########################################################
        sVal = RalvibexVb_CmdLineArgs.GetValue("forward", "")
        If Len(sVal) Then Me.chbForwardReceivedData.Checked = RalvibexVb_String2Boolean(sVal)

        ' Set max MTU size:
        ' ############################
        sVal = RalvibexVb_CmdLineArgs.GetValue("MTU", "")
        If Len(sVal) Then Me.tbMtuSize.Text = sVal

        ' Set UDP encoding:
        ' ##############################
        sVal = RalvibexVb_CmdLineArgs.GetValue("udp_encoding", "")
        If Len(sVal) Then Me.encselUdp.SelectEncodingByName(sVal)

        ' Select provided listening IP address:
        sVal = RalvibexVb_CmdLineArgs.GetValue("receive_address", "")
        If Len(sVal) Then
            ' Setting Text raises TextChanged, which runs cbResetRcv_Click and stops reception and
            ' recording.
            Me.comboIpAddress.Text = sVal
        End If
        ' Select provided listening port and start reception:
        sVal = RalvibexVb_CmdLineArgs.GetValue("receive_port", "")
        If Len(sVal) Then
            ' This also fires the reset handler, which leaves cbReceive at Control, so the
            ' following PerformClick takes the start branch rather than the stop branch.
            Me.comboUdpPort.Text = sVal
            ' Simulate click on "Reception" button:
            Me.cbReceive.PerformClick()
        End If

        ' Receive into the file given here (after the address and port, whose reset would end it):
        sVal = RalvibexVb_CmdLineArgs.GetValue("receive_into_file", "")
        ' Only the label and the Cyan color are set; the arrival handler writes to the file just
        ' because the label is visible and names it.
        If Len(sVal) Then
            ' Show file name in label control:
            Me.labFileNameRcv.Text = sVal
            Me.labFileNameRcv.Visible = True
            ' Cyan background indicates receiving into file:
            Me.cbReceiveDataIntoFile.BackColor = Color.Cyan
        End If

        '######## SENDING ####################################################
        ' Overwrite default send parameters with provided command line parameters:
        sVal = RalvibexVb_CmdLineArgs.GetValue("send_to_address", "")
        If Len(sVal) Then
            Me.tbRemoteIp.Text = sVal
        End If
        sVal = RalvibexVb_CmdLineArgs.GetValue("send_to_port", "")
        If Len(sVal) Then
            Me.tbRemotePort.Text = sVal
        End If
        sVal = UCase(RalvibexVb_CmdLineArgs.GetValue("send_protocol", ""))
        ' Any value other than TCP or UDP leaves the designer's protocol choice in place.
        Select Case sVal
            Case "TCP"
                Me.rbSndTcp.Checked = True
            Case "UDP"
                Me.rbSndUdp.Checked = True
        End Select
        sVal = RalvibexVb_CmdLineArgs.GetValue("send_file", "")
        ' Runs after all send options above are applied, so the file goes once to the given
        ' target; the Boolean result is ignored.
        If Len(sVal) Then SendFile(sVal)
    End Sub
    ''' <summary>
    ''' Any color other than Control (Yellow, Lime or Red) counts as active, so a click after a
    ''' failed start also stops and resets to Control.
    ''' </summary>
    Private Sub cbReceive_Click(sender As Object, e As EventArgs) Handles cbReceive.Click
        ' Toggle receive via UDP Port:
        If Me.cbReceive.BackColor <> System.Drawing.SystemColors.Control Then
            Me.ctlUdpSockRcv.StopUdp()
            Me.cbReceive.BackColor = System.Drawing.SystemColors.Control
        Else
            If Me.ctlUdpSockRcv.Receive(RalvibexVb_String2Int32(Me.comboUdpPort.Text), Me.comboIpAddress.Text) Then
                Me.cbReceive.BackColor = System.Drawing.Color.Yellow
            Else
                Me.cbReceive.BackColor = System.Drawing.Color.Red
            End If
        End If
    End Sub
    Private Sub cbReceiveDataIntoFile_Click(sender As Object, e As EventArgs) Handles cbReceiveDataIntoFile.Click
        ' Cyan marks active recording, so any other color opens the dialog and Cyan stops
        ' recording.
        If Me.cbReceiveDataIntoFile.BackColor <> System.Drawing.Color.Cyan Then
            Me.cbReceiveDataIntoFile.BackColor = System.Drawing.Color.Yellow

            Me.SaveFileDialog1.Title = "Select the name of the file in which the received data should be saved"
            Me.SaveFileDialog1.CheckPathExists = True
            If Me.SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                Me.labFileNameRcv.Text = Me.SaveFileDialog1.FileName
                Me.labFileNameRcv.Visible = True
                Me.cbReceiveDataIntoFile.BackColor = Color.Cyan
                ' Trace: after a failed start (Red) the first click resets to Control and the
                ' second starts reception; when idle only the second fires; Yellow or Lime leaves
                ' reception running.
                If Me.cbReceive.BackColor = System.Drawing.Color.Red Then cbReceive.PerformClick()
                If Me.cbReceive.BackColor = System.Drawing.SystemColors.Control Then cbReceive.PerformClick()
            Else
                ' A cancelled dialog returns the button from Yellow to idle.
                Me.cbReceiveDataIntoFile.BackColor = System.Drawing.SystemColors.Control
            End If
        Else
            Me.StopReceiveDataIntoFile()
        End If
    End Sub
    ''' <summary>
    ''' Also wired to both combo boxes' TextChanged, so every edit of port or address stops
    ''' reception, ends recording and clears the log.
    ''' </summary>
    Private Sub cbResetRcv_Click(sender As Object, e As EventArgs) Handles cbResetRcv.Click, comboUdpPort.TextChanged, comboIpAddress.TextChanged
        Me.cbReceive.BackColor = System.Drawing.SystemColors.Control

        ' Remove current connection to UDP Port:
        '########################################################################
        Me.ctlUdpSockRcv.StopUdp()

        StopReceiveDataIntoFile()

        Me.RalvibexRichTextBoxEx1.Clear()
    End Sub
    Private Sub rbSndUdp_CheckedChanged(sender As Object, e As EventArgs) Handles rbSndUdp.CheckedChanged
        ' Broadcast and MTU only matter for UDP sends, so they are enabled only while UDP is
        ' chosen.
        Me.chbBroadcastSnd.Enabled = Me.rbSndUdp.Checked
        Me.tbMtuSize.Enabled = Me.rbSndUdp.Checked
        Me.panelTcpStatus.Visible = Me.rbSndTcp.Checked
    End Sub
    Private Sub tbMtuSize_TextChanged(sender As Object, e As EventArgs) Handles tbMtuSize.TextChanged
        ' Pushed to the send socket on every keystroke, so the MTU always matches the text box.
        Me.ctlUdpSockSnd.Mtu = RalvibexVb_String2Int32(Me.tbMtuSize.Text)
    End Sub
    Private Sub chbBroadcastSnd_CheckedChanged(sender As Object, e As EventArgs) Handles chbBroadcastSnd.CheckedChanged
        ' Static keeps the typed address between calls so unchecking restores it; an edit made
        ' while checked is lost on restore.
        Static sTmp As String = ""

        If Me.chbBroadcastSnd.Checked Then
            ' Save remote Ip addres in tmp varb and overwrite current remote IP address with broadcast address
            '##########################################################################################################
            sTmp = Me.tbRemoteIp.Text
            Me.tbRemoteIp.Text = "255.255.255.255"
        Else
            Me.tbRemoteIp.Text = sTmp
        End If
    End Sub
    Private Sub cbSend_Click(sender As Object, e As EventArgs) Handles cbSend.Click
        Dim ab() As Byte

        ' Get data to be sent into byte array
        If Me.chbSndHex.Checked Then
            ' Hex input takes precedence over the escape option and bypasses the selected
            ' encoding.
            ab = RalvibexVb_Hex2aByte(Me.tbDataToSend.Text, True)
        ElseIf Me.chbSndEsc.Checked Then
            ab = Me.encselUdp.Encoding.GetBytes(RalvibexVb_DeEscaping(Me.tbDataToSend.Text))
        Else
            ab = Me.encselUdp.Encoding.GetBytes(Me.tbDataToSend.Text)
        End If
        ' The result is not used; the button color reports the outcome.
        SendData(ab)
    End Sub
    Private Sub cbSendDataFromFile_Click(sender As Object, e As EventArgs) Handles cbSendDataFromFile.Click
        Me.cbSendDataFromFile.BackColor = Color.Yellow
        Me.OpenFileDialog1.Title = "Select the file here whose data should be sent"
        Me.OpenFileDialog1.CheckPathExists = True
        Me.OpenFileDialog1.CheckFileExists = True
        If Me.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            If Not SendFile(Me.OpenFileDialog1.FileName) Then
                MsgBox("Could not read file '" & Me.OpenFileDialog1.FileName & "' or file was empty.", MsgBoxStyle.Information, "Send data from file")
            End If
        End If
        ' SendFile sets Lime or Red when it runs, so the button is still Yellow only after a
        ' cancelled dialog.
        If Me.cbSendDataFromFile.BackColor = Color.Yellow Then Me.cbSendDataFromFile.BackColor = System.Drawing.SystemColors.Control
    End Sub
    Private Sub cbResetSnd_Click(sender As Object, e As EventArgs) Handles cbResetSnd.Click
        Me.cbSend.BackColor = System.Drawing.SystemColors.Control

        ' Remove remote IP address and port:
        Me.ctlUdpSockSnd.StopUdp()
    End Sub

    ''' <summary>
    ''' The file write runs first, then display, then forwarding. A file is written only while the
    ''' label is visible, names a file and the datagram is not empty; after a failed write the label
    ''' shows the error in Red, and nothing more is written until recording is stopped.
    ''' </summary>
    Private Sub ctlUdpSockRcv_evUdpDataArrival(ByVal sender As TelveRen.ctlUdpSock, ByVal aby() As Byte) Handles ctlUdpSockRcv.evUdpDataArrival
        Dim sDat As String
        Dim sErr As String

        ' Store data into file if required:
        If Me.labFileNameRcv.Visible = True AndAlso Len(Me.labFileNameRcv.Text) AndAlso aby.Length AndAlso Me.labFileNameRcv.BackColor <> Color.Red Then
            sErr = ""
            ' Each datagram is appended, so the file holds the datagrams concatenated in arrival
            ' order.
            If RalvibexVb_FileWrite(aby, Me.labFileNameRcv.Text, True, True, IO.FileMode.Append, sErr) Then Me.m_bReceivedDataStoredIntoFile = True
            ' Any error text replaces the file name in the label and clears the flag, so stopping
            ' afterwards colors the record button Control, not Lime.
            If Len(sErr) Then
                Me.labFileNameRcv.Text = sErr
                Me.labFileNameRcv.BackColor = Color.Red
                Me.m_bReceivedDataStoredIntoFile = False
            End If
        End If

        If Me.chbLogReceivedData.Checked Then
            ' Escaping runs before the hex dump, so with both options checked the hex shows the
            ' escaped characters.
            sDat = Me.encselUdp.Encoding.GetString(aby)
            If Me.chbEscapeSequences.Checked Then sDat = RalvibexVb_Escaping(sDat)
            If Me.chbHexDump.Checked Then sDat = RalvibexVb_String2Hex(sDat)
            Me.RalvibexRichTextBoxEx1.AppendLineLimitScroll(sDat, "", 0)
        End If

        ' Forward received data:
        '########################################################################
        If Me.chbForwardReceivedData.Checked Then SendData(aby)

        ' Lime shows that at least one datagram arrived since reception was started.
        Me.cbReceive.BackColor = Color.Lime
    End Sub

    Private Sub ctlUdpSockSnd_evUdpSendComplete(sender As TelveRen.ctlUdpSock, lCnt As Integer) Handles ctlUdpSockSnd.evUdpSendComplete
        Me.cbSend.BackColor = Color.Lime
    End Sub

    ''' <summary>
    ''' Holds only the latest TCP sender; assigning a new object to this WithEvents field moves the
    ''' evReady handler to it.
    ''' </summary>
    Private WithEvents m_oTcp As TelveRen.cTcpSendAsync
    Private Sub SendTcpAsync(abyData() As Byte, ByVal server As String, ByVal port As Integer)
        Me.m_oTcp = New TelveRen.cTcpSendAsync(server, port)
        ' This method sets no color, so the send button keeps the Yellow that SendData gave it.
        If Not Me.m_oTcp.SendData(abyData) Then DisposeObj(m_oTcp)
    End Sub
    Private Sub m_oTcp_evReady(sender As TelveRen.cTcpSendAsync, sError As String) Handles m_oTcp.evReady
        ' Only Nothing means success; any string, even an empty one, is shown as the failure text.
        If sError Is Nothing Then
            Me.cbSend.BackColor = Color.Lime
            Me.labTcpStatus.Text = "OK"
        Else
            Me.cbSend.BackColor = Color.Red
            Me.labTcpStatus.Text = sError
        End If
        Call DisposeObj(Me.m_oTcp)
    End Sub

    Private Sub StopReceiveDataIntoFile()
        Me.labFileNameRcv.Text = ""
        Me.labFileNameRcv.Visible = False
        ' Restoring Cyan clears a Red error state so a later recording can write again.
        Me.labFileNameRcv.BackColor = System.Drawing.Color.Cyan
        If Me.m_bReceivedDataStoredIntoFile Then
            Me.m_bReceivedDataStoredIntoFile = False
            Me.cbReceiveDataIntoFile.BackColor = System.Drawing.Color.Lime
        Else
            Me.cbReceiveDataIntoFile.BackColor = System.Drawing.SystemColors.Control
        End If
    End Sub

    ''' <summary>
    ''' For TCP, True only means the send was started; its outcome arrives in m_oTcp_evReady, and
    ''' UDP success turns the button Lime in evUdpSendComplete.
    ''' </summary>
    Private Function SendData(ByVal aby() As Byte) As Boolean
        Me.cbSend.BackColor = Color.Yellow

        If Me.rbSndUdp.Checked Then
            ' Use UDP:
            If Me.ctlUdpSockSnd.Send(aby, Me.tbRemoteIp.Text, RalvibexVb_String2Int32(Me.tbRemotePort.Text), Me.chbBroadcastSnd.Checked) Then
                Return True
            Else
                Me.cbSend.BackColor = Color.Red
                Return False
            End If
        Else
            ' Use TCP:
            Me.SendTcpAsync(aby, Me.tbRemoteIp.Text, RalvibexVb_String2Int32(Me.tbRemotePort.Text))
            Return True
        End If
    End Function
    Private Function SendFile(ByRef sFileName As String) As Boolean
        Dim abySnd() As Byte
        Dim sErrFl As String = ""

        ' Send data from attached file
        abySnd = RalvibexVb_FileRead(sFileName, True, True, False, sErrFl)
        ' An empty result covers both an unreadable and an empty file; the error text in sErrFl is
        ' not shown.
        If abySnd.Length = 0 Then
            Me.cbSendDataFromFile.BackColor = System.Drawing.Color.Red
            Return False
        Else
            If Me.SendData(abySnd) Then
                Me.cbSendDataFromFile.BackColor = System.Drawing.Color.Lime
            Else
                Me.cbSendDataFromFile.BackColor = System.Drawing.Color.Red
            End If
            ' True even when the send failed, so the caller's message box appears only when
            ' nothing could be read.
            Return True
        End If
    End Function

End Class
