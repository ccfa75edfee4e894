Partial Class FrmMain
    Inherits Sunny.UI.UIForm

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.Panel2 = New Sunny.UI.UIPanel()
        Me.UiGroupBox2 = New Sunny.UI.UIGroupBox()
        Me.tlpModel = New System.Windows.Forms.TableLayoutPanel()
        Me.rbtCom0Com = New Sunny.UI.UIRadioButton()
        Me.btnOpenHelper = New Sunny.UI.UISymbolButton()
        Me.rbtLocalCom = New Sunny.UI.UIRadioButton()
        Me.btnStop = New Sunny.UI.UISymbolButton()
        Me.btnStart = New Sunny.UI.UISymbolButton()
        Me.rbtUdpClient = New Sunny.UI.UIRadioButton()
        Me.rbtUdpServer = New Sunny.UI.UIRadioButton()
        Me.rbtTcpClient = New Sunny.UI.UIRadioButton()
        Me.rbtTcpServer = New Sunny.UI.UIRadioButton()
        Me.tlpCom = New System.Windows.Forms.TableLayoutPanel()
        Me.cbxHandshake = New Sunny.UI.UIComboBox()
        Me.cbxStopBits = New Sunny.UI.UIComboBox()
        Me.Label8 = New Sunny.UI.UILabel()
        Me.Label3 = New Sunny.UI.UILabel()
        Me.Label7 = New Sunny.UI.UILabel()
        Me.cbxParity = New Sunny.UI.UIComboBox()
        Me.cbxCOM = New Sunny.UI.UIComboBox()
        Me.Label6 = New Sunny.UI.UILabel()
        Me.Label4 = New Sunny.UI.UILabel()
        Me.cbxSerialData = New Sunny.UI.UIComboBox()
        Me.cbxBTL = New Sunny.UI.UIComboBox()
        Me.Label5 = New Sunny.UI.UILabel()
        Me.Panel1 = New Sunny.UI.UIPanel()
        Me.nudTcpServerPort = New Sunny.UI.UITextBox()
        Me.Label2 = New Sunny.UI.UILabel()
        Me.Panel3 = New Sunny.UI.UIPanel()
        Me.txtTcpClientIp = New Sunny.UI.UITextBox()
        Me.nudTcpClientPort = New Sunny.UI.UITextBox()
        Me.Label20 = New Sunny.UI.UILabel()
        Me.Label1 = New Sunny.UI.UILabel()
        Me.Panel4 = New Sunny.UI.UIPanel()
        Me.Label13 = New Sunny.UI.UILabel()
        Me.nudUdpServerPort = New Sunny.UI.UITextBox()
        Me.Panel5 = New Sunny.UI.UIPanel()
        Me.Label14 = New Sunny.UI.UILabel()
        Me.nudUdpClientPort = New Sunny.UI.UITextBox()
        Me.Label19 = New Sunny.UI.UILabel()
        Me.txtUdpClientIp = New Sunny.UI.UITextBox()
        Me.txtModeInfo = New Sunny.UI.UILabel()
        Me.UiTitlePanel1 = New Sunny.UI.UITitlePanel()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsRich = New Sunny.UI.UIContextMenuStrip()
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox2 = New Sunny.UI.UIGroupBox()
        Me.Button4 = New Sunny.UI.UISymbolButton()
        Me.btnRefreshPass = New Sunny.UI.UISymbolButton()
        Me.txtMyPass = New Sunny.UI.UITextBox()
        Me.txtMyID = New Sunny.UI.UITextBox()
        Me.Label10 = New Sunny.UI.UILabel()
        Me.Label9 = New Sunny.UI.UILabel()
        Me.GroupBox3 = New Sunny.UI.UIGroupBox()
        Me.txtRemoteID = New Sunny.UI.UIComboBox()
        Me.btnConnect = New Sunny.UI.UISymbolButton()
        Me.txtRemotePass = New Sunny.UI.UITextBox()
        Me.Label11 = New Sunny.UI.UILabel()
        Me.Label12 = New Sunny.UI.UILabel()
        Me.cmsTaskBar = New Sunny.UI.UIContextMenuStrip()
        Me.tsmMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tslNativeState = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslServerState = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslRemoteState = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslOutTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslSend = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslRecv = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslReset = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.UiStyleManager1 = New Sunny.UI.UIStyleManager(Me.components)
        Me.btnConfig = New Sunny.UI.UISymbolButton()
        Me.cmsConfig = New Sunny.UI.UIContextMenuStrip()
        Me.tsmStyle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRechar = New Sunny.UI.UISymbolButton()
        Me.btnKefu = New Sunny.UI.UISymbolButton()
        Me.cmsRechar = New Sunny.UI.UIContextMenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTools = New Sunny.UI.UISymbolButton()
        Me.cmsTools = New Sunny.UI.UIContextMenuStrip()
        Me.tslCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDeviceMgn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelper = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmCloseDriverSign = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpenDriverSign = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmQustion = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Panel2.SuspendLayout()
        Me.UiGroupBox2.SuspendLayout()
        Me.tlpModel.SuspendLayout()
        Me.tlpCom.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.UiTitlePanel1.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsRich.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.cmsTaskBar.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.cmsConfig.SuspendLayout()
        Me.cmsRechar.SuspendLayout()
        Me.cmsTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.UiGroupBox2)
        Me.Panel2.Controls.Add(Me.UiTitlePanel1)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Panel2.Location = New System.Drawing.Point(0, 35)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel2.MinimumSize = New System.Drawing.Size(1, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Radius = 0
        Me.Panel2.Size = New System.Drawing.Size(689, 449)
        Me.Panel2.TabIndex = 8
        Me.Panel2.Text = Nothing
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox2.Controls.Add(Me.tlpModel)
        Me.UiGroupBox2.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.UiGroupBox2.Location = New System.Drawing.Point(242, 10)
        Me.UiGroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UiGroupBox2.MinimumSize = New System.Drawing.Size(1, 1)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Padding = New System.Windows.Forms.Padding(2, 32, 2, 2)
        Me.UiGroupBox2.Size = New System.Drawing.Size(438, 384)
        Me.UiGroupBox2.TabIndex = 18
        Me.UiGroupBox2.TabStop = False
        Me.UiGroupBox2.Text = "模式"
        '
        'tlpModel
        '
        Me.tlpModel.ColumnCount = 3
        Me.tlpModel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpModel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpModel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpModel.Controls.Add(Me.rbtCom0Com, 0, 0)
        Me.tlpModel.Controls.Add(Me.btnOpenHelper, 2, 11)
        Me.tlpModel.Controls.Add(Me.rbtLocalCom, 0, 1)
        Me.tlpModel.Controls.Add(Me.btnStop, 1, 11)
        Me.tlpModel.Controls.Add(Me.btnStart, 0, 11)
        Me.tlpModel.Controls.Add(Me.rbtUdpClient, 0, 9)
        Me.tlpModel.Controls.Add(Me.rbtUdpServer, 0, 7)
        Me.tlpModel.Controls.Add(Me.rbtTcpClient, 0, 5)
        Me.tlpModel.Controls.Add(Me.rbtTcpServer, 0, 3)
        Me.tlpModel.Controls.Add(Me.tlpCom, 0, 2)
        Me.tlpModel.Controls.Add(Me.Panel1, 0, 4)
        Me.tlpModel.Controls.Add(Me.Panel3, 0, 6)
        Me.tlpModel.Controls.Add(Me.Panel4, 0, 8)
        Me.tlpModel.Controls.Add(Me.Panel5, 0, 10)
        Me.tlpModel.Controls.Add(Me.txtModeInfo, 0, 12)
        Me.tlpModel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpModel.Location = New System.Drawing.Point(2, 32)
        Me.tlpModel.Name = "tlpModel"
        Me.tlpModel.RowCount = 13
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpModel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpModel.Size = New System.Drawing.Size(434, 350)
        Me.tlpModel.TabIndex = 15
        '
        'rbtCom0Com
        '
        Me.rbtCom0Com.Checked = True
        Me.tlpModel.SetColumnSpan(Me.rbtCom0Com, 3)
        Me.rbtCom0Com.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtCom0Com.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.rbtCom0Com.Location = New System.Drawing.Point(10, 3)
        Me.rbtCom0Com.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.rbtCom0Com.MinimumSize = New System.Drawing.Size(1, 1)
        Me.rbtCom0Com.Name = "rbtCom0Com"
        Me.rbtCom0Com.Padding = New System.Windows.Forms.Padding(22, 0, 0, 0)
        Me.rbtCom0Com.Size = New System.Drawing.Size(92, 25)
        Me.rbtCom0Com.TabIndex = 105
        Me.rbtCom0Com.Text = "虚拟串口"
        Me.ToolTip1.SetToolTip(Me.rbtCom0Com, "添加一对内部相通的虚拟串口,其中一个由系统使用,,发送接收远程数据,另一个由用户使用")
        '
        'btnOpenHelper
        '
        Me.btnOpenHelper.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOpenHelper.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.btnOpenHelper.Location = New System.Drawing.Point(155, 483)
        Me.btnOpenHelper.MinimumSize = New System.Drawing.Size(1, 1)
        Me.btnOpenHelper.Name = "btnOpenHelper"
        Me.btnOpenHelper.Size = New System.Drawing.Size(139, 27)
        Me.btnOpenHelper.Symbol = 61459
        Me.btnOpenHelper.SymbolSize = 20
        Me.btnOpenHelper.TabIndex = 112
        Me.btnOpenHelper.Text = "打开串口助手"
        Me.btnOpenHelper.Visible = False
        '
        'rbtLocalCom
        '
        Me.tlpModel.SetColumnSpan(Me.rbtLocalCom, 3)
        Me.rbtLocalCom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtLocalCom.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.rbtLocalCom.Location = New System.Drawing.Point(10, 34)
        Me.rbtLocalCom.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.rbtLocalCom.MinimumSize = New System.Drawing.Size(1, 1)
        Me.rbtLocalCom.Name = "rbtLocalCom"
        Me.rbtLocalCom.Padding = New System.Windows.Forms.Padding(22, 0, 0, 0)
        Me.rbtLocalCom.Size = New System.Drawing.Size(92, 25)
        Me.rbtLocalCom.TabIndex = 106
        Me.rbtLocalCom.Text = "本机串口"
        Me.ToolTip1.SetToolTip(Me.rbtLocalCom, "远程数据将转发到本机串口")
        '
        'btnStop
        '
        Me.btnStop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStop.Enabled = False
        Me.btnStop.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.btnStop.Location = New System.Drawing.Point(79, 483)
        Me.btnStop.MinimumSize = New System.Drawing.Size(1, 1)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(70, 27)
        Me.btnStop.Symbol = 61517
        Me.btnStop.SymbolSize = 20
        Me.btnStop.TabIndex = 14
        Me.btnStop.Text = "停止"
        '
        'btnStart
        '
        Me.btnStart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStart.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.btnStart.Location = New System.Drawing.Point(3, 483)
        Me.btnStart.MinimumSize = New System.Drawing.Size(1, 1)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(70, 27)
        Me.btnStart.Symbol = 61515
        Me.btnStart.SymbolSize = 20
        Me.btnStart.TabIndex = 13
        Me.btnStart.Text = "开始"
        '
        'rbtUdpClient
        '
        Me.tlpModel.SetColumnSpan(Me.rbtUdpClient, 3)
        Me.rbtUdpClient.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtUdpClient.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.rbtUdpClient.Location = New System.Drawing.Point(10, 409)
        Me.rbtUdpClient.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.rbtUdpClient.MinimumSize = New System.Drawing.Size(1, 1)
        Me.rbtUdpClient.Name = "rbtUdpClient"
        Me.rbtUdpClient.Padding = New System.Windows.Forms.Padding(22, 0, 0, 0)
        Me.rbtUdpClient.Size = New System.Drawing.Size(114, 25)
        Me.rbtUdpClient.TabIndex = 23
        Me.rbtUdpClient.Text = "Udp Client "
        Me.ToolTip1.SetToolTip(Me.rbtUdpClient, "远程数据将转发到本机连接的Udp服务器")
        '
        'rbtUdpServer
        '
        Me.tlpModel.SetColumnSpan(Me.rbtUdpServer, 3)
        Me.rbtUdpServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtUdpServer.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.rbtUdpServer.Location = New System.Drawing.Point(10, 337)
        Me.rbtUdpServer.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.rbtUdpServer.MinimumSize = New System.Drawing.Size(1, 1)
        Me.rbtUdpServer.Name = "rbtUdpServer"
        Me.rbtUdpServer.Padding = New System.Windows.Forms.Padding(22, 0, 0, 0)
        Me.rbtUdpServer.Size = New System.Drawing.Size(117, 25)
        Me.rbtUdpServer.TabIndex = 21
        Me.rbtUdpServer.Text = "Udp Server "
        Me.ToolTip1.SetToolTip(Me.rbtUdpServer, "远程数据将转到到本机监听的Udp连接")
        '
        'rbtTcpClient
        '
        Me.tlpModel.SetColumnSpan(Me.rbtTcpClient, 3)
        Me.rbtTcpClient.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtTcpClient.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.rbtTcpClient.Location = New System.Drawing.Point(10, 263)
        Me.rbtTcpClient.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.rbtTcpClient.MinimumSize = New System.Drawing.Size(1, 1)
        Me.rbtTcpClient.Name = "rbtTcpClient"
        Me.rbtTcpClient.Padding = New System.Windows.Forms.Padding(22, 0, 0, 0)
        Me.rbtTcpClient.Size = New System.Drawing.Size(109, 25)
        Me.rbtTcpClient.TabIndex = 19
        Me.rbtTcpClient.Text = "Tcp Client "
        Me.ToolTip1.SetToolTip(Me.rbtTcpClient, "远程数据将转发到本机连接的Tcp服务器")
        '
        'rbtTcpServer
        '
        Me.tlpModel.SetColumnSpan(Me.rbtTcpServer, 3)
        Me.rbtTcpServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtTcpServer.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.rbtTcpServer.Location = New System.Drawing.Point(10, 188)
        Me.rbtTcpServer.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.rbtTcpServer.MinimumSize = New System.Drawing.Size(1, 1)
        Me.rbtTcpServer.Name = "rbtTcpServer"
        Me.rbtTcpServer.Padding = New System.Windows.Forms.Padding(22, 0, 0, 0)
        Me.rbtTcpServer.Size = New System.Drawing.Size(112, 25)
        Me.rbtTcpServer.TabIndex = 1
        Me.rbtTcpServer.Text = "Tcp Server "
        Me.ToolTip1.SetToolTip(Me.rbtTcpServer, "远程数据将转发到本机监听的Tcp连接")
        '
        'tlpCom
        '
        Me.tlpCom.AutoSize = True
        Me.tlpCom.ColumnCount = 4
        Me.tlpModel.SetColumnSpan(Me.tlpCom, 3)
        Me.tlpCom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpCom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpCom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpCom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpCom.Controls.Add(Me.cbxHandshake, 3, 2)
        Me.tlpCom.Controls.Add(Me.cbxStopBits, 3, 1)
        Me.tlpCom.Controls.Add(Me.Label8, 2, 2)
        Me.tlpCom.Controls.Add(Me.Label3, 0, 0)
        Me.tlpCom.Controls.Add(Me.Label7, 2, 1)
        Me.tlpCom.Controls.Add(Me.cbxParity, 3, 0)
        Me.tlpCom.Controls.Add(Me.cbxCOM, 1, 0)
        Me.tlpCom.Controls.Add(Me.Label6, 2, 0)
        Me.tlpCom.Controls.Add(Me.Label4, 0, 1)
        Me.tlpCom.Controls.Add(Me.cbxSerialData, 1, 2)
        Me.tlpCom.Controls.Add(Me.cbxBTL, 1, 1)
        Me.tlpCom.Controls.Add(Me.Label5, 0, 2)
        Me.tlpCom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCom.Location = New System.Drawing.Point(23, 65)
        Me.tlpCom.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.tlpCom.Name = "tlpCom"
        Me.tlpCom.RowCount = 3
        Me.tlpCom.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCom.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCom.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCom.Size = New System.Drawing.Size(408, 117)
        Me.tlpCom.TabIndex = 12
        Me.tlpCom.Visible = False
        '
        'cbxHandshake
        '
        Me.cbxHandshake.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxHandshake.DropDownStyle = Sunny.UI.UIDropDownStyle.DropDownList
        Me.cbxHandshake.FillColor = System.Drawing.Color.White
        Me.cbxHandshake.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.cbxHandshake.FormattingEnabled = True
        Me.cbxHandshake.Items.AddRange(New Object() {"None", "RTS/CTS", "XON/XOFF"})
        Me.cbxHandshake.Location = New System.Drawing.Point(282, 83)
        Me.cbxHandshake.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbxHandshake.MinimumSize = New System.Drawing.Size(63, 0)
        Me.cbxHandshake.Name = "cbxHandshake"
        Me.cbxHandshake.Padding = New System.Windows.Forms.Padding(0, 0, 30, 0)
        Me.cbxHandshake.Size = New System.Drawing.Size(122, 29)
        Me.cbxHandshake.TabIndex = 14
        Me.cbxHandshake.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxStopBits
        '
        Me.cbxStopBits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxStopBits.DropDownStyle = Sunny.UI.UIDropDownStyle.DropDownList
        Me.cbxStopBits.FillColor = System.Drawing.Color.White
        Me.cbxStopBits.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.cbxStopBits.FormattingEnabled = True
        Me.cbxStopBits.Items.AddRange(New Object() {"None", "1", "1.5", "2"})
        Me.cbxStopBits.Location = New System.Drawing.Point(282, 44)
        Me.cbxStopBits.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbxStopBits.MinimumSize = New System.Drawing.Size(63, 0)
        Me.cbxStopBits.Name = "cbxStopBits"
        Me.cbxStopBits.Padding = New System.Windows.Forms.Padding(0, 0, 30, 0)
        Me.cbxStopBits.Size = New System.Drawing.Size(122, 29)
        Me.cbxStopBits.TabIndex = 14
        Me.cbxStopBits.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label8.Location = New System.Drawing.Point(201, 83)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 34)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "握手协议"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label3.Location = New System.Drawing.Point(3, 5)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 34)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "串口端口"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label7.Location = New System.Drawing.Point(201, 44)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 34)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "停止位"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxParity
        '
        Me.cbxParity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxParity.DropDownStyle = Sunny.UI.UIDropDownStyle.DropDownList
        Me.cbxParity.FillColor = System.Drawing.Color.White
        Me.cbxParity.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.cbxParity.FormattingEnabled = True
        Me.cbxParity.Items.AddRange(New Object() {"None", "Even", "Odd", "Mark", "Space"})
        Me.cbxParity.Location = New System.Drawing.Point(282, 5)
        Me.cbxParity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbxParity.MinimumSize = New System.Drawing.Size(63, 0)
        Me.cbxParity.Name = "cbxParity"
        Me.cbxParity.Padding = New System.Windows.Forms.Padding(0, 0, 30, 0)
        Me.cbxParity.Size = New System.Drawing.Size(122, 29)
        Me.cbxParity.TabIndex = 11
        Me.cbxParity.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxCOM
        '
        Me.cbxCOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxCOM.DropDownStyle = Sunny.UI.UIDropDownStyle.DropDownList
        Me.cbxCOM.FillColor = System.Drawing.Color.White
        Me.cbxCOM.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.cbxCOM.FormattingEnabled = True
        Me.cbxCOM.Location = New System.Drawing.Point(84, 5)
        Me.cbxCOM.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbxCOM.MinimumSize = New System.Drawing.Size(63, 0)
        Me.cbxCOM.Name = "cbxCOM"
        Me.cbxCOM.Padding = New System.Windows.Forms.Padding(0, 0, 30, 0)
        Me.cbxCOM.Size = New System.Drawing.Size(110, 29)
        Me.cbxCOM.TabIndex = 5
        Me.cbxCOM.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label6.Location = New System.Drawing.Point(201, 5)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 34)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "校验位"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label4.Location = New System.Drawing.Point(3, 44)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 34)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "波特率"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxSerialData
        '
        Me.cbxSerialData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxSerialData.DropDownStyle = Sunny.UI.UIDropDownStyle.DropDownList
        Me.cbxSerialData.FillColor = System.Drawing.Color.White
        Me.cbxSerialData.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.cbxSerialData.FormattingEnabled = True
        Me.cbxSerialData.Items.AddRange(New Object() {"8", "7", "6", "5"})
        Me.cbxSerialData.Location = New System.Drawing.Point(84, 83)
        Me.cbxSerialData.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbxSerialData.MinimumSize = New System.Drawing.Size(63, 0)
        Me.cbxSerialData.Name = "cbxSerialData"
        Me.cbxSerialData.Padding = New System.Windows.Forms.Padding(0, 0, 30, 0)
        Me.cbxSerialData.Size = New System.Drawing.Size(110, 29)
        Me.cbxSerialData.TabIndex = 9
        Me.cbxSerialData.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxBTL
        '
        Me.cbxBTL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxBTL.FillColor = System.Drawing.Color.White
        Me.cbxBTL.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.cbxBTL.FormattingEnabled = True
        Me.cbxBTL.Items.AddRange(New Object() {"9600", "19200", "38400", "115200", "256000", "460800", "921600"})
        Me.cbxBTL.Location = New System.Drawing.Point(84, 44)
        Me.cbxBTL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbxBTL.MinimumSize = New System.Drawing.Size(63, 0)
        Me.cbxBTL.Name = "cbxBTL"
        Me.cbxBTL.Padding = New System.Windows.Forms.Padding(0, 0, 30, 0)
        Me.cbxBTL.Size = New System.Drawing.Size(110, 29)
        Me.cbxBTL.TabIndex = 7
        Me.cbxBTL.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label5.Location = New System.Drawing.Point(3, 83)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 34)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "数据位"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.tlpModel.SetColumnSpan(Me.Panel1, 3)
        Me.Panel1.Controls.Add(Me.nudTcpServerPort)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Panel1.Location = New System.Drawing.Point(23, 219)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.Panel1.MinimumSize = New System.Drawing.Size(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.RectSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.None
        Me.Panel1.Size = New System.Drawing.Size(408, 38)
        Me.Panel1.TabIndex = 107
        Me.Panel1.Text = Nothing
        Me.Panel1.Visible = False
        '
        'nudTcpServerPort
        '
        Me.nudTcpServerPort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.nudTcpServerPort.DoubleValue = 12000.0R
        Me.nudTcpServerPort.FillColor = System.Drawing.Color.White
        Me.nudTcpServerPort.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.nudTcpServerPort.IntValue = 12000
        Me.nudTcpServerPort.Location = New System.Drawing.Point(83, 4)
        Me.nudTcpServerPort.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.nudTcpServerPort.Maximum = 65534.0R
        Me.nudTcpServerPort.Minimum = 1.0R
        Me.nudTcpServerPort.MinimumSize = New System.Drawing.Size(1, 1)
        Me.nudTcpServerPort.Name = "nudTcpServerPort"
        Me.nudTcpServerPort.Padding = New System.Windows.Forms.Padding(5)
        Me.nudTcpServerPort.Size = New System.Drawing.Size(100, 29)
        Me.nudTcpServerPort.TabIndex = 3
        Me.nudTcpServerPort.Text = "12000"
        Me.nudTcpServerPort.Type = Sunny.UI.UITextBox.UIEditType.Integer
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label2.Location = New System.Drawing.Point(3, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 21)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "监听端口"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.AutoSize = True
        Me.tlpModel.SetColumnSpan(Me.Panel3, 3)
        Me.Panel3.Controls.Add(Me.txtTcpClientIp)
        Me.Panel3.Controls.Add(Me.nudTcpClientPort)
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Panel3.Location = New System.Drawing.Point(23, 294)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.Panel3.MinimumSize = New System.Drawing.Size(1, 1)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.RectSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.None
        Me.Panel3.Size = New System.Drawing.Size(408, 37)
        Me.Panel3.TabIndex = 108
        Me.Panel3.Text = Nothing
        Me.Panel3.Visible = False
        '
        'txtTcpClientIp
        '
        Me.txtTcpClientIp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTcpClientIp.FillColor = System.Drawing.Color.White
        Me.txtTcpClientIp.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.txtTcpClientIp.Location = New System.Drawing.Point(83, 3)
        Me.txtTcpClientIp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtTcpClientIp.Maximum = 2147483647.0R
        Me.txtTcpClientIp.Minimum = -2147483648.0R
        Me.txtTcpClientIp.MinimumSize = New System.Drawing.Size(1, 1)
        Me.txtTcpClientIp.Name = "txtTcpClientIp"
        Me.txtTcpClientIp.Padding = New System.Windows.Forms.Padding(2)
        Me.txtTcpClientIp.Size = New System.Drawing.Size(149, 29)
        Me.txtTcpClientIp.TabIndex = 103
        Me.txtTcpClientIp.Text = "192.168.1.100"
        '
        'nudTcpClientPort
        '
        Me.nudTcpClientPort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.nudTcpClientPort.DoubleValue = 12001.0R
        Me.nudTcpClientPort.FillColor = System.Drawing.Color.White
        Me.nudTcpClientPort.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.nudTcpClientPort.HasMaximum = True
        Me.nudTcpClientPort.IntValue = 12001
        Me.nudTcpClientPort.Location = New System.Drawing.Point(284, 3)
        Me.nudTcpClientPort.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.nudTcpClientPort.Maximum = 65534.0R
        Me.nudTcpClientPort.Minimum = 1.0R
        Me.nudTcpClientPort.MinimumSize = New System.Drawing.Size(1, 1)
        Me.nudTcpClientPort.Name = "nudTcpClientPort"
        Me.nudTcpClientPort.Padding = New System.Windows.Forms.Padding(5)
        Me.nudTcpClientPort.Size = New System.Drawing.Size(64, 29)
        Me.nudTcpClientPort.TabIndex = 3
        Me.nudTcpClientPort.Text = "12001"
        Me.nudTcpClientPort.Type = Sunny.UI.UITextBox.UIEditType.Integer
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label20.Location = New System.Drawing.Point(236, 5)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(42, 21)
        Me.Label20.TabIndex = 102
        Me.Label20.Text = "端口"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "IP地址"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel4
        '
        Me.Panel4.AutoSize = True
        Me.tlpModel.SetColumnSpan(Me.Panel4, 3)
        Me.Panel4.Controls.Add(Me.Label13)
        Me.Panel4.Controls.Add(Me.nudUdpServerPort)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Panel4.Location = New System.Drawing.Point(23, 368)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.Panel4.MinimumSize = New System.Drawing.Size(1, 1)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.RectSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.None
        Me.Panel4.Size = New System.Drawing.Size(408, 35)
        Me.Panel4.TabIndex = 109
        Me.Panel4.Text = Nothing
        Me.Panel4.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label13.Location = New System.Drawing.Point(3, 5)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(74, 21)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "监听端口"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudUdpServerPort
        '
        Me.nudUdpServerPort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.nudUdpServerPort.DoubleValue = 12002.0R
        Me.nudUdpServerPort.FillColor = System.Drawing.Color.White
        Me.nudUdpServerPort.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.nudUdpServerPort.IntValue = 12002
        Me.nudUdpServerPort.Location = New System.Drawing.Point(85, 1)
        Me.nudUdpServerPort.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.nudUdpServerPort.Maximum = 65534.0R
        Me.nudUdpServerPort.Minimum = 1.0R
        Me.nudUdpServerPort.MinimumSize = New System.Drawing.Size(1, 1)
        Me.nudUdpServerPort.Name = "nudUdpServerPort"
        Me.nudUdpServerPort.Padding = New System.Windows.Forms.Padding(5)
        Me.nudUdpServerPort.Size = New System.Drawing.Size(100, 29)
        Me.nudUdpServerPort.TabIndex = 3
        Me.nudUdpServerPort.Text = "12002"
        Me.nudUdpServerPort.Type = Sunny.UI.UITextBox.UIEditType.Integer
        '
        'Panel5
        '
        Me.Panel5.AutoSize = True
        Me.tlpModel.SetColumnSpan(Me.Panel5, 3)
        Me.Panel5.Controls.Add(Me.Label14)
        Me.Panel5.Controls.Add(Me.nudUdpClientPort)
        Me.Panel5.Controls.Add(Me.Label19)
        Me.Panel5.Controls.Add(Me.txtUdpClientIp)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Panel5.Location = New System.Drawing.Point(23, 440)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.Panel5.MinimumSize = New System.Drawing.Size(1, 1)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.RectSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.None
        Me.Panel5.Size = New System.Drawing.Size(408, 37)
        Me.Panel5.TabIndex = 110
        Me.Panel5.Text = Nothing
        Me.Panel5.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label14.Location = New System.Drawing.Point(3, 7)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(57, 21)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "IP地址"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudUdpClientPort
        '
        Me.nudUdpClientPort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.nudUdpClientPort.DoubleValue = 12003.0R
        Me.nudUdpClientPort.FillColor = System.Drawing.Color.White
        Me.nudUdpClientPort.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.nudUdpClientPort.HasMaximum = True
        Me.nudUdpClientPort.IntValue = 12003
        Me.nudUdpClientPort.Location = New System.Drawing.Point(283, 3)
        Me.nudUdpClientPort.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.nudUdpClientPort.Maximum = 65534.0R
        Me.nudUdpClientPort.Minimum = 1.0R
        Me.nudUdpClientPort.MinimumSize = New System.Drawing.Size(1, 1)
        Me.nudUdpClientPort.Name = "nudUdpClientPort"
        Me.nudUdpClientPort.Padding = New System.Windows.Forms.Padding(5)
        Me.nudUdpClientPort.Size = New System.Drawing.Size(70, 29)
        Me.nudUdpClientPort.TabIndex = 3
        Me.nudUdpClientPort.Text = "12003"
        Me.nudUdpClientPort.Type = Sunny.UI.UITextBox.UIEditType.Integer
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label19.Location = New System.Drawing.Point(236, 7)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(42, 21)
        Me.Label19.TabIndex = 26
        Me.Label19.Text = "端口"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUdpClientIp
        '
        Me.txtUdpClientIp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUdpClientIp.FillColor = System.Drawing.Color.White
        Me.txtUdpClientIp.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.txtUdpClientIp.Location = New System.Drawing.Point(84, 3)
        Me.txtUdpClientIp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtUdpClientIp.Maximum = 2147483647.0R
        Me.txtUdpClientIp.Minimum = -2147483648.0R
        Me.txtUdpClientIp.MinimumSize = New System.Drawing.Size(1, 1)
        Me.txtUdpClientIp.Name = "txtUdpClientIp"
        Me.txtUdpClientIp.Padding = New System.Windows.Forms.Padding(5)
        Me.txtUdpClientIp.Size = New System.Drawing.Size(148, 29)
        Me.txtUdpClientIp.TabIndex = 104
        Me.txtUdpClientIp.Text = "192.168.1.100"
        '
        'txtModeInfo
        '
        Me.tlpModel.SetColumnSpan(Me.txtModeInfo, 3)
        Me.txtModeInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtModeInfo.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.txtModeInfo.Location = New System.Drawing.Point(5, 518)
        Me.txtModeInfo.Margin = New System.Windows.Forms.Padding(5)
        Me.txtModeInfo.Name = "txtModeInfo"
        Me.txtModeInfo.Size = New System.Drawing.Size(424, 1)
        Me.txtModeInfo.TabIndex = 111
        Me.txtModeInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UiTitlePanel1
        '
        Me.UiTitlePanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiTitlePanel1.Collapsed = True
        Me.UiTitlePanel1.Controls.Add(Me.dgv)
        Me.UiTitlePanel1.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.UiTitlePanel1.ForeColor = System.Drawing.Color.White
        Me.UiTitlePanel1.Location = New System.Drawing.Point(12, 403)
        Me.UiTitlePanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UiTitlePanel1.MinimumSize = New System.Drawing.Size(1, 1)
        Me.UiTitlePanel1.Name = "UiTitlePanel1"
        Me.UiTitlePanel1.Padding = New System.Windows.Forms.Padding(0, 35, 0, 0)
        Me.UiTitlePanel1.ShowCollapse = True
        Me.UiTitlePanel1.Size = New System.Drawing.Size(668, 35)
        Me.UiTitlePanel1.TabIndex = 19
        Me.UiTitlePanel1.Text = "信息"
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.AllowUserToResizeColumns = False
        Me.dgv.AllowUserToResizeRows = False
        Me.dgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgv.BackgroundColor = System.Drawing.Color.White
        Me.dgv.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.dgv.ContextMenuStrip = Me.cmsRich
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.Location = New System.Drawing.Point(0, 35)
        Me.dgv.Name = "dgv"
        Me.dgv.RowHeadersVisible = False
        Me.dgv.RowTemplate.Height = 23
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(668, 0)
        Me.dgv.TabIndex = 0
        Me.dgv.VirtualMode = True
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column1.HeaderText = "发送方"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 64
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column2.HeaderText = "长度"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 48
        '
        'Column3
        '
        Me.Column3.HeaderText = "内容"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'cmsRich
        '
        Me.cmsRich.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.cmsRich.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCopy, Me.tsmClear, Me.ToolStripSeparator2, Me.tsmExport})
        Me.cmsRich.Name = "ContextMenuStrip1"
        Me.cmsRich.Size = New System.Drawing.Size(113, 88)
        '
        'tsmCopy
        '
        Me.tsmCopy.Name = "tsmCopy"
        Me.tsmCopy.Size = New System.Drawing.Size(112, 26)
        Me.tsmCopy.Text = "复制"
        '
        'tsmClear
        '
        Me.tsmClear.Name = "tsmClear"
        Me.tsmClear.Size = New System.Drawing.Size(112, 26)
        Me.tsmClear.Text = "清空"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(109, 6)
        '
        'tsmExport
        '
        Me.tsmExport.Name = "tsmExport"
        Me.tsmExport.Size = New System.Drawing.Size(112, 26)
        Me.tsmExport.Text = "导出"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button4)
        Me.GroupBox2.Controls.Add(Me.btnRefreshPass)
        Me.GroupBox2.Controls.Add(Me.txtMyPass)
        Me.GroupBox2.Controls.Add(Me.txtMyID)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 10)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.MinimumSize = New System.Drawing.Size(1, 1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0, 32, 0, 0)
        Me.GroupBox2.Size = New System.Drawing.Size(222, 166)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "我的信息"
        '
        'Button4
        '
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.Enabled = False
        Me.Button4.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Button4.Location = New System.Drawing.Point(176, 55)
        Me.Button4.MinimumSize = New System.Drawing.Size(1, 1)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(27, 27)
        Me.Button4.TabIndex = 101
        Me.Button4.Visible = False
        '
        'btnRefreshPass
        '
        Me.btnRefreshPass.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRefreshPass.Enabled = False
        Me.btnRefreshPass.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.btnRefreshPass.Location = New System.Drawing.Point(176, 120)
        Me.btnRefreshPass.MinimumSize = New System.Drawing.Size(1, 1)
        Me.btnRefreshPass.Name = "btnRefreshPass"
        Me.btnRefreshPass.Size = New System.Drawing.Size(27, 27)
        Me.btnRefreshPass.Symbol = 61473
        Me.btnRefreshPass.TabIndex = 15
        '
        'txtMyPass
        '
        Me.txtMyPass.BackColor = System.Drawing.Color.White
        Me.txtMyPass.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMyPass.FillColor = System.Drawing.Color.White
        Me.txtMyPass.Font = New System.Drawing.Font("微软雅黑", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtMyPass.Location = New System.Drawing.Point(25, 118)
        Me.txtMyPass.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtMyPass.Maximum = 2147483647.0R
        Me.txtMyPass.Minimum = -2147483648.0R
        Me.txtMyPass.MinimumSize = New System.Drawing.Size(1, 1)
        Me.txtMyPass.Name = "txtMyPass"
        Me.txtMyPass.Padding = New System.Windows.Forms.Padding(5)
        Me.txtMyPass.ReadOnly = True
        Me.txtMyPass.Size = New System.Drawing.Size(147, 33)
        Me.txtMyPass.TabIndex = 11
        '
        'txtMyID
        '
        Me.txtMyID.BackColor = System.Drawing.Color.White
        Me.txtMyID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMyID.FillColor = System.Drawing.Color.White
        Me.txtMyID.Font = New System.Drawing.Font("微软雅黑", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtMyID.Location = New System.Drawing.Point(25, 53)
        Me.txtMyID.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtMyID.Maximum = 2147483647.0R
        Me.txtMyID.Minimum = -2147483648.0R
        Me.txtMyID.MinimumSize = New System.Drawing.Size(1, 1)
        Me.txtMyID.Name = "txtMyID"
        Me.txtMyID.Padding = New System.Windows.Forms.Padding(5)
        Me.txtMyID.ReadOnly = True
        Me.txtMyID.Size = New System.Drawing.Size(147, 33)
        Me.txtMyID.TabIndex = 100
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label10.Location = New System.Drawing.Point(23, 92)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 21)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "我的密码"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label9.Location = New System.Drawing.Point(23, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(59, 21)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "我的ID"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtRemoteID)
        Me.GroupBox3.Controls.Add(Me.btnConnect)
        Me.GroupBox3.Controls.Add(Me.txtRemotePass)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 184)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.MinimumSize = New System.Drawing.Size(1, 1)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0, 32, 0, 0)
        Me.GroupBox3.Size = New System.Drawing.Size(222, 210)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "远程信息"
        '
        'txtRemoteID
        '
        Me.txtRemoteID.FillColor = System.Drawing.Color.White
        Me.txtRemoteID.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.txtRemoteID.FormattingEnabled = True
        Me.txtRemoteID.Location = New System.Drawing.Point(25, 57)
        Me.txtRemoteID.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtRemoteID.MinimumSize = New System.Drawing.Size(63, 0)
        Me.txtRemoteID.Name = "txtRemoteID"
        Me.txtRemoteID.Padding = New System.Windows.Forms.Padding(0, 0, 30, 0)
        Me.txtRemoteID.Size = New System.Drawing.Size(182, 29)
        Me.txtRemoteID.TabIndex = 17
        Me.txtRemoteID.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnConnect
        '
        Me.btnConnect.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnConnect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnConnect.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.btnConnect.Location = New System.Drawing.Point(25, 168)
        Me.btnConnect.MinimumSize = New System.Drawing.Size(1, 1)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(182, 30)
        Me.btnConnect.Symbol = 61676
        Me.btnConnect.TabIndex = 16
        Me.btnConnect.Text = "连接  "
        '
        'txtRemotePass
        '
        Me.txtRemotePass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRemotePass.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRemotePass.FillColor = System.Drawing.Color.White
        Me.txtRemotePass.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtRemotePass.Location = New System.Drawing.Point(25, 123)
        Me.txtRemotePass.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtRemotePass.Maximum = 2147483647.0R
        Me.txtRemotePass.Minimum = -2147483648.0R
        Me.txtRemotePass.MinimumSize = New System.Drawing.Size(1, 1)
        Me.txtRemotePass.Name = "txtRemotePass"
        Me.txtRemotePass.Padding = New System.Windows.Forms.Padding(5)
        Me.txtRemotePass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtRemotePass.Size = New System.Drawing.Size(182, 29)
        Me.txtRemotePass.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label11.Location = New System.Drawing.Point(23, 96)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 21)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "远程密码"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.Label12.Location = New System.Drawing.Point(23, 31)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(59, 21)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "远程ID"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmsTaskBar
        '
        Me.cmsTaskBar.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.cmsTaskBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmMain, Me.tsmExit})
        Me.cmsTaskBar.Name = "ContextMenuStrip2"
        Me.cmsTaskBar.Size = New System.Drawing.Size(129, 56)
        '
        'tsmMain
        '
        Me.tsmMain.Name = "tsmMain"
        Me.tsmMain.Size = New System.Drawing.Size(128, 26)
        Me.tsmMain.Text = "主界面"
        '
        'tsmExit
        '
        Me.tsmExit.Name = "tsmExit"
        Me.tsmExit.Size = New System.Drawing.Size(128, 26)
        Me.tsmExit.Text = "退出"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslNativeState, Me.ToolStripStatusLabel1, Me.tslServerState, Me.ToolStripStatusLabel2, Me.tslRemoteState, Me.tslOutTime, Me.tslSend, Me.tslRecv, Me.tslReset})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 484)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(689, 26)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 9
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tslNativeState
        '
        Me.tslNativeState.Image = My.Resources.Resources.icons8_显示器_24
        Me.tslNativeState.Margin = New System.Windows.Forms.Padding(5, 3, 0, 2)
        Me.tslNativeState.Name = "tslNativeState"
        Me.tslNativeState.Size = New System.Drawing.Size(104, 21)
        Me.tslNativeState.Text = "虚拟串口 模式"
        Me.tslNativeState.ToolTipText = "本地状态"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.ToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(5, 3, 0, 2)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(4, 21)
        '
        'tslServerState
        '
        Me.tslServerState.Image = My.Resources.Resources.icons8_服务器_241
        Me.tslServerState.Margin = New System.Windows.Forms.Padding(5, 3, 0, 2)
        Me.tslServerState.Name = "tslServerState"
        Me.tslServerState.Size = New System.Drawing.Size(97, 21)
        Me.tslServerState.Text = "连接服务器..."
        Me.tslServerState.ToolTipText = "服务器状态"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.ToolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(5, 3, 0, 2)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(4, 21)
        '
        'tslRemoteState
        '
        Me.tslRemoteState.Image = My.Resources.Resources.icons8_remote_desktop_24
        Me.tslRemoteState.Margin = New System.Windows.Forms.Padding(5, 3, 0, 2)
        Me.tslRemoteState.Name = "tslRemoteState"
        Me.tslRemoteState.Size = New System.Drawing.Size(88, 21)
        Me.tslRemoteState.Text = "未连接远程"
        Me.tslRemoteState.ToolTipText = "远程设备状态"
        '
        'tslOutTime
        '
        Me.tslOutTime.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tslOutTime.Name = "tslOutTime"
        Me.tslOutTime.Size = New System.Drawing.Size(158, 21)
        Me.tslOutTime.Spring = True
        Me.tslOutTime.Text = " "
        Me.tslOutTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tslSend
        '
        Me.tslSend.ForeColor = System.Drawing.Color.Blue
        Me.tslSend.Name = "tslSend"
        Me.tslSend.Size = New System.Drawing.Size(80, 21)
        Me.tslSend.Text = "Send: 0 Byte"
        '
        'tslRecv
        '
        Me.tslRecv.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tslRecv.ForeColor = System.Drawing.Color.Magenta
        Me.tslRecv.Name = "tslRecv"
        Me.tslRecv.Size = New System.Drawing.Size(82, 21)
        Me.tslRecv.Text = "Recv: 0 Byte"
        '
        'tslReset
        '
        Me.tslReset.IsLink = True
        Me.tslReset.Name = "tslReset"
        Me.tslReset.Size = New System.Drawing.Size(32, 21)
        Me.tslReset.Text = "重置"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 30000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 200
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.cmsTaskBar
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "Pritevio 远程串口"
        Me.NotifyIcon1.Visible = True
        '
        'btnConfig
        '
        Me.btnConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConfig.BackColor = System.Drawing.Color.Transparent
        Me.btnConfig.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnConfig.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnConfig.Location = New System.Drawing.Point(551, 6)
        Me.btnConfig.MinimumSize = New System.Drawing.Size(1, 1)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Size = New System.Drawing.Size(67, 27)
        Me.btnConfig.Symbol = 61459
        Me.btnConfig.SymbolSize = 20
        Me.btnConfig.TabIndex = 102
        Me.btnConfig.Text = "设置"
        '
        'cmsConfig
        '
        Me.cmsConfig.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.cmsConfig.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmStyle, Me.ToolStripSeparator1, Me.tsmHelp, Me.tsmQustion, Me.ToolStripSeparator4, Me.tsmAbout})
        Me.cmsConfig.Name = "cmsStyle"
        Me.cmsConfig.Size = New System.Drawing.Size(145, 120)
        '
        'tsmStyle
        '
        Me.tsmStyle.Name = "tsmStyle"
        Me.tsmStyle.Size = New System.Drawing.Size(144, 26)
        Me.tsmStyle.Text = "主题"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(141, 6)
        '
        'tsmHelp
        '
        Me.tsmHelp.Name = "tsmHelp"
        Me.tsmHelp.Size = New System.Drawing.Size(144, 26)
        Me.tsmHelp.Text = "使用帮助"
        '
        'tsmAbout
        '
        Me.tsmAbout.Name = "tsmAbout"
        Me.tsmAbout.Size = New System.Drawing.Size(144, 26)
        Me.tsmAbout.Text = "关于"
        '
        'btnRechar
        '
        Me.btnRechar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRechar.BackColor = System.Drawing.Color.Transparent
        Me.btnRechar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRechar.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnRechar.Location = New System.Drawing.Point(409, 6)
        Me.btnRechar.MinimumSize = New System.Drawing.Size(1, 1)
        Me.btnRechar.Name = "btnRechar"
        Me.btnRechar.Size = New System.Drawing.Size(67, 27)
        Me.btnRechar.Symbol = 62142
        Me.btnRechar.SymbolSize = 20
        Me.btnRechar.TabIndex = 103
        Me.btnRechar.Text = "续费"
        Me.btnRechar.Visible = False
        '
        'btnKefu
        '
        Me.btnKefu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKefu.BackColor = System.Drawing.Color.Transparent
        Me.btnKefu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnKefu.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnKefu.Location = New System.Drawing.Point(338, 6)
        Me.btnKefu.MinimumSize = New System.Drawing.Size(1, 1)
        Me.btnKefu.Name = "btnKefu"
        Me.btnKefu.Size = New System.Drawing.Size(67, 27)
        Me.btnKefu.Symbol = 62075
        Me.btnKefu.SymbolSize = 20
        Me.btnKefu.TabIndex = 104
        Me.btnKefu.Text = "客服"
        Me.btnKefu.Visible = False
        '
        'cmsRechar
        '
        Me.cmsRechar.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.cmsRechar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.cmsRechar.Name = "cmsStyle"
        Me.cmsRechar.Size = New System.Drawing.Size(238, 30)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(237, 26)
        Me.ToolStripMenuItem1.Text = "ToolStripMenuItem1"
        '
        'btnTools
        '
        Me.btnTools.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTools.BackColor = System.Drawing.Color.Transparent
        Me.btnTools.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTools.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnTools.Location = New System.Drawing.Point(480, 6)
        Me.btnTools.MinimumSize = New System.Drawing.Size(1, 1)
        Me.btnTools.Name = "btnTools"
        Me.btnTools.Size = New System.Drawing.Size(67, 27)
        Me.btnTools.Symbol = 61667
        Me.btnTools.SymbolSize = 20
        Me.btnTools.TabIndex = 105
        Me.btnTools.Text = "工具"
        '
        'cmsTools
        '
        Me.cmsTools.Font = New System.Drawing.Font("微软雅黑", 12.0!)
        Me.cmsTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslCalc, Me.tsmDeviceMgn, Me.tsmHelper, Me.ToolStripSeparator3, Me.tsmCloseDriverSign, Me.tsmOpenDriverSign})
        Me.cmsTools.Name = "cmsStyle"
        Me.cmsTools.Size = New System.Drawing.Size(289, 140)
        '
        'tslCalc
        '
        Me.tslCalc.Name = "tslCalc"
        Me.tslCalc.Size = New System.Drawing.Size(288, 26)
        Me.tslCalc.Text = "计算器"
        '
        'tsmDeviceMgn
        '
        Me.tsmDeviceMgn.Name = "tsmDeviceMgn"
        Me.tsmDeviceMgn.Size = New System.Drawing.Size(288, 26)
        Me.tsmDeviceMgn.Text = "设备管理器"
        '
        'tsmHelper
        '
        Me.tsmHelper.Name = "tsmHelper"
        Me.tsmHelper.Size = New System.Drawing.Size(288, 26)
        Me.tsmHelper.Text = "串口调试助手"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(285, 6)
        '
        'tsmCloseDriverSign
        '
        Me.tsmCloseDriverSign.Name = "tsmCloseDriverSign"
        Me.tsmCloseDriverSign.Size = New System.Drawing.Size(288, 26)
        Me.tsmCloseDriverSign.Text = "Win10禁用驱动程序数字签名"
        '
        'tsmOpenDriverSign
        '
        Me.tsmOpenDriverSign.Name = "tsmOpenDriverSign"
        Me.tsmOpenDriverSign.Size = New System.Drawing.Size(288, 26)
        Me.tsmOpenDriverSign.Text = "Win10启用驱动程序数据签名"
        '
        'tsmQustion
        '
        Me.tsmQustion.Name = "tsmQustion"
        Me.tsmQustion.Size = New System.Drawing.Size(144, 26)
        Me.tsmQustion.Text = "常见问题"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(141, 6)
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(689, 510)
        Me.Controls.Add(Me.btnTools)
        Me.Controls.Add(Me.btnKefu)
        Me.Controls.Add(Me.btnRechar)
        Me.Controls.Add(Me.btnConfig)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmMain"
        Me.ShowIcon = True
        Me.Text = "Pritevio 远程串口"
        Me.Panel2.ResumeLayout(False)
        Me.UiGroupBox2.ResumeLayout(False)
        Me.tlpModel.ResumeLayout(False)
        Me.tlpModel.PerformLayout()
        Me.tlpCom.ResumeLayout(False)
        Me.tlpCom.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.UiTitlePanel1.ResumeLayout(False)
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsRich.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.cmsTaskBar.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.cmsConfig.ResumeLayout(False)
        Me.cmsRechar.ResumeLayout(False)
        Me.cmsTools.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel2 As Sunny.UI.UIPanel
    Friend WithEvents rbtTcpServer As Sunny.UI.UIRadioButton
    Friend WithEvents tlpCom As TableLayoutPanel
    Friend WithEvents cbxParity As Sunny.UI.UIComboBox
    Friend WithEvents cbxSerialData As Sunny.UI.UIComboBox
    Friend WithEvents cbxBTL As Sunny.UI.UIComboBox
    Friend WithEvents cbxCOM As Sunny.UI.UIComboBox
    Friend WithEvents nudTcpServerPort As Sunny.UI.UITextBox
    Friend WithEvents cbxStopBits As Sunny.UI.UIComboBox
    Friend WithEvents cbxHandshake As Sunny.UI.UIComboBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents tslNativeState As ToolStripStatusLabel
    Friend WithEvents GroupBox2 As Sunny.UI.UIGroupBox
    Friend WithEvents txtMyPass As Sunny.UI.UITextBox
    Friend WithEvents txtMyID As Sunny.UI.UITextBox
    Friend WithEvents GroupBox3 As Sunny.UI.UIGroupBox
    Friend WithEvents btnConnect As Sunny.UI.UISymbolButton
    Friend WithEvents txtRemotePass As Sunny.UI.UITextBox
    Friend WithEvents btnStop As Sunny.UI.UISymbolButton
    Friend WithEvents btnStart As Sunny.UI.UISymbolButton
    Friend WithEvents tslServerState As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents btnRefreshPass As Sunny.UI.UISymbolButton
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents tslRemoteState As ToolStripStatusLabel
    Friend WithEvents tlpModel As TableLayoutPanel
    Friend WithEvents rbtUdpClient As Sunny.UI.UIRadioButton
    Friend WithEvents rbtUdpServer As Sunny.UI.UIRadioButton
    Friend WithEvents rbtTcpClient As Sunny.UI.UIRadioButton
    Friend WithEvents nudUdpClientPort As Sunny.UI.UITextBox
    Friend WithEvents nudUdpServerPort As Sunny.UI.UITextBox
    Friend WithEvents nudTcpClientPort As Sunny.UI.UITextBox
    Friend WithEvents Button4 As Sunny.UI.UISymbolButton
    Friend WithEvents tslOutTime As ToolStripStatusLabel
    Friend WithEvents tslSend As ToolStripStatusLabel
    Friend WithEvents tslRecv As ToolStripStatusLabel
    Friend WithEvents txtTcpClientIp As Sunny.UI.UITextBox
    Friend WithEvents txtUdpClientIp As Sunny.UI.UITextBox
    Friend WithEvents tslReset As ToolStripStatusLabel
    Friend WithEvents rbtLocalCom As Sunny.UI.UIRadioButton
    Friend WithEvents rbtCom0Com As Sunny.UI.UIRadioButton
    Friend WithEvents Panel1 As Sunny.UI.UIPanel
    Friend WithEvents Panel3 As Sunny.UI.UIPanel
    Friend WithEvents Panel4 As Sunny.UI.UIPanel
    Friend WithEvents Panel5 As Sunny.UI.UIPanel
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Timer1 As Timer
    Friend WithEvents tsmCopy As ToolStripMenuItem
    Friend WithEvents tsmClear As ToolStripMenuItem
    Friend WithEvents NotifyIcon1 As NotifyIcon
    Friend WithEvents tsmMain As ToolStripMenuItem
    Friend WithEvents tsmExit As ToolStripMenuItem
    Friend WithEvents UiStyleManager1 As Sunny.UI.UIStyleManager
    Friend WithEvents Label2 As Sunny.UI.UILabel
    Friend WithEvents Label6 As Sunny.UI.UILabel
    Friend WithEvents Label5 As Sunny.UI.UILabel
    Friend WithEvents Label4 As Sunny.UI.UILabel
    Friend WithEvents Label3 As Sunny.UI.UILabel
    Friend WithEvents Label7 As Sunny.UI.UILabel
    Friend WithEvents Label8 As Sunny.UI.UILabel
    Friend WithEvents Label10 As Sunny.UI.UILabel
    Friend WithEvents Label9 As Sunny.UI.UILabel
    Friend WithEvents Label11 As Sunny.UI.UILabel
    Friend WithEvents Label12 As Sunny.UI.UILabel
    Friend WithEvents Label14 As Sunny.UI.UILabel
    Friend WithEvents Label13 As Sunny.UI.UILabel
End Class
