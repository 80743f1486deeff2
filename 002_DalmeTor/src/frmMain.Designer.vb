<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.comboIpAddress = New System.Windows.Forms.ComboBox()
        Me.cbResetRcv = New System.Windows.Forms.Button()
        Me.cbReceiveDataIntoFile = New System.Windows.Forms.Button()
        Me.cbReceive = New System.Windows.Forms.Button()
        Me.comboUdpPort = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.encselUdp = New RalvibexVbLib.ctlEncodingSelector()
        Me.labFileNameRcv = New System.Windows.Forms.Label()
        Me.ctlUdpSockRcv = New TelveRen.ctlUdpSock()
        Me.chbHexDump = New System.Windows.Forms.CheckBox()
        Me.chbEscapeSequences = New System.Windows.Forms.CheckBox()
        Me.chbLogReceivedData = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RalvibexRichTextBoxEx1 = New RalvibexVbLib.RalvibexRichTextBoxEx()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cbResetSnd = New System.Windows.Forms.Button()
        Me.cbSendDataFromFile = New System.Windows.Forms.Button()
        Me.cbSend = New System.Windows.Forms.Button()
        Me.panelTcpStatus = New System.Windows.Forms.Panel()
        Me.labTcpStatus = New System.Windows.Forms.Label()
        Me.rbSndTcp = New System.Windows.Forms.RadioButton()
        Me.rbSndUdp = New System.Windows.Forms.RadioButton()
        Me.chbForwardReceivedData = New System.Windows.Forms.CheckBox()
        Me.tbRemoteIp = New System.Windows.Forms.TextBox()
        Me.tbMtuSize = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbDataToSend = New System.Windows.Forms.TextBox()
        Me.ctlUdpSockSnd = New TelveRen.ctlUdpSock()
        Me.chbBroadcastSnd = New System.Windows.Forms.CheckBox()
        Me.tbRemotePort = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chbSndEsc = New System.Windows.Forms.CheckBox()
        Me.chbSndHex = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.panelTcpStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        '
        'SaveFileDialog1
        '
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Size = New System.Drawing.Size(704, 228)
        Me.SplitContainer1.SplitterDistance = 139
        Me.SplitContainer1.TabIndex = 12
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.comboIpAddress)
        Me.Panel1.Controls.Add(Me.cbResetRcv)
        Me.Panel1.Controls.Add(Me.cbReceiveDataIntoFile)
        Me.Panel1.Controls.Add(Me.cbReceive)
        Me.Panel1.Controls.Add(Me.comboUdpPort)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.encselUdp)
        Me.Panel1.Controls.Add(Me.labFileNameRcv)
        Me.Panel1.Controls.Add(Me.ctlUdpSockRcv)
        Me.Panel1.Controls.Add(Me.chbHexDump)
        Me.Panel1.Controls.Add(Me.chbEscapeSequences)
        Me.Panel1.Controls.Add(Me.chbLogReceivedData)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.RalvibexRichTextBoxEx1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(704, 139)
        Me.Panel1.TabIndex = 36
        '
        'comboIpAddress
        '
        Me.comboIpAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comboIpAddress.FormattingEnabled = True
        Me.comboIpAddress.IntegralHeight = False
        Me.comboIpAddress.Location = New System.Drawing.Point(0, 17)
        Me.comboIpAddress.Name = "comboIpAddress"
        Me.comboIpAddress.Size = New System.Drawing.Size(423, 21)
        Me.comboIpAddress.TabIndex = 41
        Me.comboIpAddress.Text = "0.0.0.0"
        Me.ToolTip1.SetToolTip(Me.comboIpAddress, "IP address from network adaptor, from which data should be received. Use 0.0.0.0 " &
        "to receive data from any available network adaptor.")
        '
        'cbResetRcv
        '
        Me.cbResetRcv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbResetRcv.Location = New System.Drawing.Point(636, 16)
        Me.cbResetRcv.Name = "cbResetRcv"
        Me.cbResetRcv.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.cbResetRcv.Size = New System.Drawing.Size(69, 23)
        Me.cbResetRcv.TabIndex = 43
        Me.cbResetRcv.Text = "Reset"
        Me.ToolTip1.SetToolTip(Me.cbResetRcv, "Reset this UDP connection and clear all parameters")
        Me.cbResetRcv.UseVisualStyleBackColor = False
        '
        'cbReceiveDataIntoFile
        '
        Me.cbReceiveDataIntoFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbReceiveDataIntoFile.Image = CType(resources.GetObject("cbReceiveDataIntoFile.Image"), System.Drawing.Image)
        Me.cbReceiveDataIntoFile.Location = New System.Drawing.Point(548, 16)
        Me.cbReceiveDataIntoFile.Name = "cbReceiveDataIntoFile"
        Me.cbReceiveDataIntoFile.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.cbReceiveDataIntoFile.Size = New System.Drawing.Size(89, 23)
        Me.cbReceiveDataIntoFile.TabIndex = 45
        Me.cbReceiveDataIntoFile.Text = "into file"
        Me.cbReceiveDataIntoFile.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.ToolTip1.SetToolTip(Me.cbReceiveDataIntoFile, "Store received data into a file you can select here")
        Me.cbReceiveDataIntoFile.UseVisualStyleBackColor = False
        '
        'cbReceive
        '
        Me.cbReceive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbReceive.Location = New System.Drawing.Point(490, 16)
        Me.cbReceive.Name = "cbReceive"
        Me.cbReceive.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.cbReceive.Size = New System.Drawing.Size(59, 23)
        Me.cbReceive.TabIndex = 39
        Me.cbReceive.Text = "Receive"
        Me.ToolTip1.SetToolTip(Me.cbReceive, "Start receiving data via configured UDP port")
        Me.cbReceive.UseVisualStyleBackColor = False
        '
        'comboUdpPort
        '
        Me.comboUdpPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comboUdpPort.FormattingEnabled = True
        Me.comboUdpPort.Location = New System.Drawing.Point(432, 17)
        Me.comboUdpPort.MaxLength = 5
        Me.comboUdpPort.Name = "comboUdpPort"
        Me.comboUdpPort.Size = New System.Drawing.Size(58, 21)
        Me.comboUdpPort.TabIndex = 42
        Me.comboUdpPort.Text = "3000"
        Me.ToolTip1.SetToolTip(Me.comboUdpPort, "UDP port from which data should be received")
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(423, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(10, 18)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = ":"
        '
        'encselUdp
        '
        Me.encselUdp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.encselUdp.FormattingEnabled = True
        Me.encselUdp.Items.AddRange(New Object() {"    0: Default Encoding", "   37: IBM EBCDIC (USA-Kanada)", "  437: OEM USA", "  500: IBM EBCDIC (International)", "  708: Arabisch (ASMO 708)", "  720: Arabisch (DOS)", "  737: Griechisch (DOS)", "  775: Baltisch (DOS)", "  850: Westeuropäisch (DOS)", "  852: Mitteleuropäisch (DOS)", "  855: OEM Kyrillisch", "  857: Türkisch (DOS)", "  858: OEM Multilingual Lateinisch 1", "  860: Portugiesisch (DOS)", "  861: Isländisch (DOS)", "  862: Hebräisch (DOS)", "  863: Französisch, Kanada (DOS)", "  864: Arabisch (864)", "  865: Nordisch (DOS)", "  866: Kyrillisch (DOS)", "  869: Griechisch, modern (DOS)", "  870: IBM EBCDIC (Multilingual Lateinisch-2)", "  874: Thailändisch (Windows)", "  875: IBM EBCDIC (Griechisch, modern)", "  932: Japanisch (Shift-JIS)", "  936: Chinesisch vereinfacht (GB2312)", "  949: Koreanisch", "  950: Chinesisch traditionell (Big5)", " 1026: IBM EBCDIC (Türkisch, Lateinisch-5)", " 1047: IBM Lateinisch-1", " 1140: IBM EBCDIC (USA-Kanada-Europäisch)", " 1141: IBM EBCDIC (Deutschland-Europäisch)", " 1142: IBM EBCDIC (Dänemark-Norwegen-Europäisch)", " 1143: IBM EBCDIC (Finnland-Schweden-Europäisch)", " 1144: IBM EBCDIC (Italien-Europäisch)", " 1145: IBM EBCDIC (Spanisch-Europäisch)", " 1146: IBM EBCDIC (Großbritannien-Europäisch)", " 1147: IBM EBCDIC (Frankreich-Europäisch)", " 1148: IBM EBCDIC (International-Europäisch)", " 1149: IBM EBCDIC (Isländisch-Europäisch)", " 1200: Unicode", " 1201: Unicode (Big-Endian)", " 1250: Mitteleuropäisch (Windows)", " 1251: Kyrillisch (Windows)", " 1252: Westeuropäisch (Windows)", " 1253: Griechisch (Windows)", " 1254: Türkisch (Windows)", " 1255: Hebräisch (Windows)", " 1256: Arabisch (Windows)", " 1257: Baltisch (Windows)", " 1258: Vietnamesisch (Windows)", " 1361: Koreanisch (Johab)", "10000: Westeuropäisch (Mac)", "10001: Japanisch (Mac)", "10002: Chinesisch traditionell (Mac)", "10003: Koreanisch (Mac)", "10004: Arabisch (Mac)", "10005: Hebräisch (Mac)", "10006: Griechisch (Mac)", "10007: Kyrillisch (Mac)", "10008: Chinesisch vereinfacht (Mac)", "10010: Rumänisch (Mac)", "10017: Ukrainisch (Mac)", "10021: Thailändisch (Mac)", "10029: Mitteleuropäisch (Mac)", "10079: Isländisch (Mac)", "10081: Türkisch (Mac)", "10082: Kroatisch (Mac)", "12000: Unicode (UTF-32)", "12001: Unicode (UTF-32 Big-Endian)", "20000: Chinesisch traditionell (CNS)", "20001: TCA Taiwan", "20002: Chinesisch traditionell (Eten)", "20003: IBM5550 Taiwan", "20004: TeleText Taiwan", "20005: Wang Taiwan", "20105: Westeuropäisch (IA5)", "20106: Deutsch (IA5)", "20107: Schwedisch (IA5)", "20108: Norwegisch (IA5)", "20127: US-ASCII", "20261: T.61", "20269: ISO-6937", "20273: IBM EBCDIC (Deutschland)", "20277: IBM EBCDIC (Dänemark-Norwegen)", "20278: IBM EBCDIC (Finnland-Schweden)", "20280: IBM EBCDIC (Italien)", "20284: IBM EBCDIC (Spanien)", "20285: IBM EBCDIC (UK)", "20290: IBM EBCDIC (Japanisch Katakana)", "20297: IBM EBCDIC (Frankreich)", "20420: IBM EBCDIC (Arabisch)", "20423: IBM EBCDIC (Griechisch)", "20424: IBM EBCDIC (Hebräisch)", "20833: IBM EBCDIC (Koreanisch, erweitert)", "20838: IBM EBCDIC (Thailändisch)", "20866: Kyrillisch (KOI8-R)", "20871: IBM EBCDIC (Isländisch)", "20880: IBM EBCDIC (Kyrillisch, Russisch)", "20905: IBM EBCDIC (Türkisch)", "20924: IBM Lateinisch-1", "20932: Japanisch (JIS 0208-1990 und 0212-1990)", "20936: GB2312-80 Chinesisch (vereinfacht)", "20949: Koreanisch Wansung", "21025: IBM EBCDIC (Kyrillisch, Serbisch-Bulgarisch)", "21866: Kyrillisch (KOI8-U)", "28591: Westeuropäisch (ISO)", "28592: Mitteleuropäisch (ISO)", "28593: Lateinisch 3 (ISO)", "28594: Baltisch (ISO)", "28595: Kyrillisch (ISO)", "28596: Arabisch (ISO)", "28597: Griechisch (ISO)", "28598: Hebräisch (ISO-Visual)", "28599: Türkisch (ISO)", "28603: Estnisch (ISO)", "28605: Lateinisch 9 (ISO)", "29001: Europa", "38598: Hebräisch (ISO-Logical)", "50220: Japanisch (JIS)", "50221: Japanisch (JIS, 1 Byte Kana erlaubt)", "50222: Japanisch (JIS, 1 Byte Kana erlaubt - SO/SI)", "50225: Koreanisch (ISO)", "50227: Chinesisch vereinfacht (ISO-2022)", "51932: Japanisch (EUC)", "51936: Chinesisch vereinfacht (EUC)", "51949: Koreanisch (EUC)", "52936: Chinesisch vereinfacht (HZ)", "54936: Chinesisch vereinfacht (GB18030)", "57002: ISCII Devanagari", "57003: ISCII Bangla", "57004: ISCII Tamil", "57005: ISCII Telugu", "57006: ISCII Assamesisch", "57007: ISCII Odia", "57008: ISCII Kannada", "57009: ISCII Malayalam", "57010: ISCII Gujarati", "57011: ISCII Punjabi", "65000: Unicode (UTF-7)", "65001: Unicode (UTF-8)"})
        Me.encselUdp.Location = New System.Drawing.Point(336, -3)
        Me.encselUdp.Name = "encselUdp"
        Me.encselUdp.Size = New System.Drawing.Size(206, 21)
        Me.encselUdp.TabIndex = 39
        Me.encselUdp.TabStop = False
        Me.encselUdp.Text = "    0: Default Encoding"
        '
        'labFileNameRcv
        '
        Me.labFileNameRcv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labFileNameRcv.BackColor = System.Drawing.Color.Cyan
        Me.labFileNameRcv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labFileNameRcv.Location = New System.Drawing.Point(431, 38)
        Me.labFileNameRcv.Name = "labFileNameRcv"
        Me.labFileNameRcv.Size = New System.Drawing.Size(273, 15)
        Me.labFileNameRcv.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.labFileNameRcv, "All received data will be stored into file configured in this textbox")
        Me.labFileNameRcv.Visible = False
        '
        'ctlUdpSockRcv
        '
        Me.ctlUdpSockRcv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlUdpSockRcv.IsBusy = False
        Me.ctlUdpSockRcv.Location = New System.Drawing.Point(-30, 37)
        Me.ctlUdpSockRcv.Mtu = 1454
        Me.ctlUdpSockRcv.Name = "ctlUdpSockRcv"
        Me.ctlUdpSockRcv.Size = New System.Drawing.Size(734, 16)
        Me.ctlUdpSockRcv.TabIndex = 37
        '
        'chbHexDump
        '
        Me.chbHexDump.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chbHexDump.BackColor = System.Drawing.SystemColors.Info
        Me.chbHexDump.Location = New System.Drawing.Point(661, 1)
        Me.chbHexDump.Name = "chbHexDump"
        Me.chbHexDump.Size = New System.Drawing.Size(39, 17)
        Me.chbHexDump.TabIndex = 36
        Me.chbHexDump.TabStop = False
        Me.chbHexDump.Text = "0x"
        Me.ToolTip1.SetToolTip(Me.chbHexDump, "Display reveiced data as hexdump with figures 0...F")
        Me.chbHexDump.UseVisualStyleBackColor = False
        '
        'chbEscapeSequences
        '
        Me.chbEscapeSequences.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chbEscapeSequences.BackColor = System.Drawing.SystemColors.Info
        Me.chbEscapeSequences.Location = New System.Drawing.Point(624, 1)
        Me.chbEscapeSequences.Name = "chbEscapeSequences"
        Me.chbEscapeSequences.Size = New System.Drawing.Size(36, 17)
        Me.chbEscapeSequences.TabIndex = 35
        Me.chbEscapeSequences.TabStop = False
        Me.chbEscapeSequences.Text = "\\"
        Me.ToolTip1.SetToolTip(Me.chbEscapeSequences, "Display control chars as escape sequences in C style")
        Me.chbEscapeSequences.UseVisualStyleBackColor = False
        '
        'chbLogReceivedData
        '
        Me.chbLogReceivedData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chbLogReceivedData.BackColor = System.Drawing.SystemColors.Info
        Me.chbLogReceivedData.Location = New System.Drawing.Point(556, 1)
        Me.chbLogReceivedData.Name = "chbLogReceivedData"
        Me.chbLogReceivedData.Size = New System.Drawing.Size(66, 17)
        Me.chbLogReceivedData.TabIndex = 44
        Me.chbLogReceivedData.Text = "Logging"
        Me.ToolTip1.SetToolTip(Me.chbLogReceivedData, "Activate logging for this connection: All received data then will be displayed in" &
        " textbox")
        Me.chbLogReceivedData.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.SystemColors.Info
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label3.Size = New System.Drawing.Size(705, 17)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "Receive data from UDP port"
        '
        'RalvibexRichTextBoxEx1
        '
        Me.RalvibexRichTextBoxEx1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RalvibexRichTextBoxEx1.Location = New System.Drawing.Point(-1, 52)
        Me.RalvibexRichTextBoxEx1.Name = "RalvibexRichTextBoxEx1"
        Me.RalvibexRichTextBoxEx1.ReadOnly = True
        Me.RalvibexRichTextBoxEx1.ScrollPos = New System.Drawing.Point(0, 0)
        Me.RalvibexRichTextBoxEx1.Size = New System.Drawing.Size(706, 87)
        Me.RalvibexRichTextBoxEx1.TabIndex = 47
        Me.RalvibexRichTextBoxEx1.Text = ""
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.cbResetSnd)
        Me.Panel2.Controls.Add(Me.cbSendDataFromFile)
        Me.Panel2.Controls.Add(Me.cbSend)
        Me.Panel2.Controls.Add(Me.panelTcpStatus)
        Me.Panel2.Controls.Add(Me.rbSndTcp)
        Me.Panel2.Controls.Add(Me.rbSndUdp)
        Me.Panel2.Controls.Add(Me.chbForwardReceivedData)
        Me.Panel2.Controls.Add(Me.tbRemoteIp)
        Me.Panel2.Controls.Add(Me.tbMtuSize)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.tbDataToSend)
        Me.Panel2.Controls.Add(Me.ctlUdpSockSnd)
        Me.Panel2.Controls.Add(Me.chbBroadcastSnd)
        Me.Panel2.Controls.Add(Me.tbRemotePort)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.chbSndEsc)
        Me.Panel2.Controls.Add(Me.chbSndHex)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(704, 85)
        Me.Panel2.TabIndex = 0
        '
        'cbResetSnd
        '
        Me.cbResetSnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbResetSnd.Location = New System.Drawing.Point(636, 49)
        Me.cbResetSnd.Name = "cbResetSnd"
        Me.cbResetSnd.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.cbResetSnd.Size = New System.Drawing.Size(69, 23)
        Me.cbResetSnd.TabIndex = 41
        Me.cbResetSnd.Text = "Reset"
        Me.ToolTip1.SetToolTip(Me.cbResetSnd, "Reset this UDP connection and clear all parameters")
        Me.cbResetSnd.UseVisualStyleBackColor = False
        '
        'cbSendDataFromFile
        '
        Me.cbSendDataFromFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSendDataFromFile.Image = CType(resources.GetObject("cbSendDataFromFile.Image"), System.Drawing.Image)
        Me.cbSendDataFromFile.Location = New System.Drawing.Point(548, 49)
        Me.cbSendDataFromFile.Name = "cbSendDataFromFile"
        Me.cbSendDataFromFile.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.cbSendDataFromFile.Size = New System.Drawing.Size(89, 23)
        Me.cbSendDataFromFile.TabIndex = 43
        Me.cbSendDataFromFile.Text = "from file"
        Me.cbSendDataFromFile.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.ToolTip1.SetToolTip(Me.cbSendDataFromFile, "Select a file to send all data from this file via UDP/IP")
        Me.cbSendDataFromFile.UseVisualStyleBackColor = False
        '
        'cbSend
        '
        Me.cbSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSend.Location = New System.Drawing.Point(490, 49)
        Me.cbSend.Name = "cbSend"
        Me.cbSend.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.cbSend.Size = New System.Drawing.Size(59, 23)
        Me.cbSend.TabIndex = 40
        Me.cbSend.Text = "Send"
        Me.ToolTip1.SetToolTip(Me.cbSend, "Send data from textbox via UDP to IP address and port")
        Me.cbSend.UseVisualStyleBackColor = False
        '
        'panelTcpStatus
        '
        Me.panelTcpStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelTcpStatus.Controls.Add(Me.labTcpStatus)
        Me.panelTcpStatus.Location = New System.Drawing.Point(1, 70)
        Me.panelTcpStatus.Name = "panelTcpStatus"
        Me.panelTcpStatus.Size = New System.Drawing.Size(703, 15)
        Me.panelTcpStatus.TabIndex = 52
        Me.panelTcpStatus.Visible = False
        '
        'labTcpStatus
        '
        Me.labTcpStatus.AutoSize = True
        Me.labTcpStatus.Location = New System.Drawing.Point(0, 0)
        Me.labTcpStatus.Name = "labTcpStatus"
        Me.labTcpStatus.Size = New System.Drawing.Size(0, 13)
        Me.labTcpStatus.TabIndex = 52
        '
        'rbSndTcp
        '
        Me.rbSndTcp.AutoSize = True
        Me.rbSndTcp.BackColor = System.Drawing.SystemColors.Info
        Me.rbSndTcp.Location = New System.Drawing.Point(132, 1)
        Me.rbSndTcp.Name = "rbSndTcp"
        Me.rbSndTcp.Size = New System.Drawing.Size(46, 17)
        Me.rbSndTcp.TabIndex = 50
        Me.rbSndTcp.Text = "TCP"
        Me.rbSndTcp.UseVisualStyleBackColor = False
        '
        'rbSndUdp
        '
        Me.rbSndUdp.AutoSize = True
        Me.rbSndUdp.BackColor = System.Drawing.SystemColors.Info
        Me.rbSndUdp.Checked = True
        Me.rbSndUdp.Location = New System.Drawing.Point(80, 1)
        Me.rbSndUdp.Name = "rbSndUdp"
        Me.rbSndUdp.Size = New System.Drawing.Size(48, 17)
        Me.rbSndUdp.TabIndex = 50
        Me.rbSndUdp.TabStop = True
        Me.rbSndUdp.Text = "UDP"
        Me.rbSndUdp.UseVisualStyleBackColor = False
        '
        'chbForwardReceivedData
        '
        Me.chbForwardReceivedData.AutoSize = True
        Me.chbForwardReceivedData.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chbForwardReceivedData.Location = New System.Drawing.Point(202, -2)
        Me.chbForwardReceivedData.Name = "chbForwardReceivedData"
        Me.chbForwardReceivedData.Padding = New System.Windows.Forms.Padding(5, 1, 0, 0)
        Me.chbForwardReceivedData.Size = New System.Drawing.Size(137, 18)
        Me.chbForwardReceivedData.TabIndex = 47
        Me.chbForwardReceivedData.Text = "Forward received data"
        Me.ToolTip1.SetToolTip(Me.chbForwardReceivedData, "Send all received data immediately via UDP as configured in section ""Send data v" &
        "ia UDP""")
        Me.chbForwardReceivedData.UseVisualStyleBackColor = False
        '
        'tbRemoteIp
        '
        Me.tbRemoteIp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbRemoteIp.Location = New System.Drawing.Point(0, 50)
        Me.tbRemoteIp.Name = "tbRemoteIp"
        Me.tbRemoteIp.Size = New System.Drawing.Size(423, 20)
        Me.tbRemoteIp.TabIndex = 36
        Me.tbRemoteIp.Text = "127.0.0.1"
        '
        'tbMtuSize
        '
        Me.tbMtuSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMtuSize.BackColor = System.Drawing.SystemColors.Window
        Me.tbMtuSize.Location = New System.Drawing.Point(471, -1)
        Me.tbMtuSize.MaxLength = 8
        Me.tbMtuSize.Name = "tbMtuSize"
        Me.tbMtuSize.Size = New System.Drawing.Size(59, 20)
        Me.tbMtuSize.TabIndex = 45
        Me.tbMtuSize.Text = "1454"
        Me.ToolTip1.SetToolTip(Me.tbMtuSize, "Maximum transfer unit size: All UDP packets sent from this application will be li" &
        "mited to this size")
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Info
        Me.Label5.Location = New System.Drawing.Point(418, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "MTU size:"
        '
        'tbDataToSend
        '
        Me.tbDataToSend.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDataToSend.Location = New System.Drawing.Point(0, 18)
        Me.tbDataToSend.Multiline = True
        Me.tbDataToSend.Name = "tbDataToSend"
        Me.tbDataToSend.Size = New System.Drawing.Size(705, 33)
        Me.tbDataToSend.TabIndex = 38
        Me.tbDataToSend.WordWrap = False
        '
        'ctlUdpSockSnd
        '
        Me.ctlUdpSockSnd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlUdpSockSnd.IsBusy = False
        Me.ctlUdpSockSnd.Location = New System.Drawing.Point(-30, 69)
        Me.ctlUdpSockSnd.Mtu = 1454
        Me.ctlUdpSockSnd.Name = "ctlUdpSockSnd"
        Me.ctlUdpSockSnd.Size = New System.Drawing.Size(734, 16)
        Me.ctlUdpSockSnd.TabIndex = 34
        '
        'chbBroadcastSnd
        '
        Me.chbBroadcastSnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chbBroadcastSnd.BackColor = System.Drawing.SystemColors.Info
        Me.chbBroadcastSnd.Location = New System.Drawing.Point(536, 1)
        Me.chbBroadcastSnd.Name = "chbBroadcastSnd"
        Me.chbBroadcastSnd.Size = New System.Drawing.Size(81, 16)
        Me.chbBroadcastSnd.TabIndex = 42
        Me.chbBroadcastSnd.Text = "Broadcast"
        Me.ToolTip1.SetToolTip(Me.chbBroadcastSnd, "Activate broadcast mode to send UDP data to all receivers in local network segmen" &
        "t")
        Me.chbBroadcastSnd.UseVisualStyleBackColor = False
        '
        'tbRemotePort
        '
        Me.tbRemotePort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbRemotePort.Location = New System.Drawing.Point(432, 50)
        Me.tbRemotePort.MaxLength = 5
        Me.tbRemotePort.Name = "tbRemotePort"
        Me.tbRemotePort.Size = New System.Drawing.Size(58, 20)
        Me.tbRemotePort.TabIndex = 37
        Me.tbRemotePort.Text = "3000"
        Me.ToolTip1.SetToolTip(Me.tbRemotePort, "UDP port from which data should be sent")
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(423, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(10, 18)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = ":"
        '
        'chbSndEsc
        '
        Me.chbSndEsc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chbSndEsc.BackColor = System.Drawing.SystemColors.Info
        Me.chbSndEsc.Location = New System.Drawing.Point(624, 1)
        Me.chbSndEsc.Name = "chbSndEsc"
        Me.chbSndEsc.Size = New System.Drawing.Size(36, 17)
        Me.chbSndEsc.TabIndex = 48
        Me.chbSndEsc.TabStop = False
        Me.chbSndEsc.Text = "\\"
        Me.ToolTip1.SetToolTip(Me.chbSndEsc, "Display control chars as escape sequences in C style")
        Me.chbSndEsc.UseVisualStyleBackColor = False
        '
        'chbSndHex
        '
        Me.chbSndHex.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chbSndHex.BackColor = System.Drawing.SystemColors.Info
        Me.chbSndHex.Location = New System.Drawing.Point(661, 1)
        Me.chbSndHex.Name = "chbSndHex"
        Me.chbSndHex.Size = New System.Drawing.Size(39, 17)
        Me.chbSndHex.TabIndex = 49
        Me.chbSndHex.TabStop = False
        Me.chbSndHex.Text = "0x"
        Me.ToolTip1.SetToolTip(Me.chbSndHex, "Display reveiced data as hexdump with figures 0...F")
        Me.chbSndHex.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.SystemColors.Info
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label2.Size = New System.Drawing.Size(705, 17)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Send data via"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 228)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Melnorel UDP-Tester"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.panelTcpStatus.ResumeLayout(False)
        Me.panelTcpStatus.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Panel1 As Panel
    Friend WithEvents comboIpAddress As System.Windows.Forms.ComboBox
    Friend WithEvents labFileNameRcv As System.Windows.Forms.Label
    Friend WithEvents cbResetRcv As System.Windows.Forms.Button
    Friend WithEvents cbReceiveDataIntoFile As System.Windows.Forms.Button
    Friend WithEvents cbReceive As System.Windows.Forms.Button
    Friend WithEvents ctlUdpSockRcv As TelveRen.ctlUdpSock
    Friend WithEvents comboUdpPort As System.Windows.Forms.ComboBox
    Friend WithEvents chbHexDump As System.Windows.Forms.CheckBox
    Friend WithEvents chbEscapeSequences As System.Windows.Forms.CheckBox
    Friend WithEvents chbLogReceivedData As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents RalvibexRichTextBoxEx1 As RalvibexVbLib.RalvibexRichTextBoxEx
    Friend WithEvents Panel2 As Panel
    Friend WithEvents tbRemoteIp As System.Windows.Forms.TextBox
    Friend WithEvents cbResetSnd As System.Windows.Forms.Button
    Friend WithEvents tbMtuSize As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbSendDataFromFile As System.Windows.Forms.Button
    Friend WithEvents cbSend As System.Windows.Forms.Button
    Friend WithEvents tbDataToSend As System.Windows.Forms.TextBox
    Friend WithEvents ctlUdpSockSnd As TelveRen.ctlUdpSock
    Friend WithEvents chbBroadcastSnd As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents tbRemotePort As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents encselUdp As RalvibexVbLib.ctlEncodingSelector
    Friend WithEvents chbForwardReceivedData As System.Windows.Forms.CheckBox
    Friend WithEvents chbSndEsc As System.Windows.Forms.CheckBox
    Friend WithEvents chbSndHex As System.Windows.Forms.CheckBox
    Friend WithEvents rbSndTcp As System.Windows.Forms.RadioButton
    Friend WithEvents rbSndUdp As System.Windows.Forms.RadioButton
    Friend WithEvents panelTcpStatus As System.Windows.Forms.Panel
    Friend WithEvents labTcpStatus As System.Windows.Forms.Label

End Class
