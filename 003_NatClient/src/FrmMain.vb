Imports Model

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits Sunny.UI.UIForm

    ''' <summary>
    ''' Runs the selected local mode. Load attaches its Output and Receive events, btnStart and
    ''' btnStop drive it, and RemoteReceive hands it data from the other side.
    ''' </summary>
    Dim Nativehlp As NativeHelper
    ''' <summary>
    ''' Receive events add to this list and the UI thread reads it, so every access locks on the
    ''' list itself. The grid gets its cells from it through CellValueNeeded.
    ''' </summary>
    Dim DataList As List(Of DataInfo)
    ''' <summary>
    ''' Carries the link to the remote side. Local traffic goes out through its Send, and its state
    ''' and receive events drive the remote status and the data list.
    ''' </summary>
    Dim P2Phlp As P2PHelper
    ''' <summary>
    ''' Filled at login from Sock.KefuUrl. btnKefu is shown only when this is not empty and opens it
    ''' through OpenUrl.
    ''' </summary>
    Dim _kefuurl As String
    Dim _recharurl As List(Of RecharInfo)
    ''' <summary>
    ''' Stays Date.MinValue until login, and Timer1 reads MinValue as "no expiry known yet".
    ''' </summary>
    Dim _outtime As Date
    ''' <summary>
    ''' Timer1 shows the expiry tip only while this is 0 and then raises it, so the tip appears at
    ''' most once per run.
    ''' </summary>
    Dim _outtimetip As Integer
    ''' <summary>
    ''' Replaced as a whole at each login by Sock.RecharList, and its items rebuild the cmsRechar
    ''' menu.
    ''' </summary>
    Dim RecharList As List(Of RecharInfo)

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As Sunny.UI.UILabel
    Friend WithEvents Label19 As Sunny.UI.UILabel
    Friend WithEvents Label20 As Sunny.UI.UILabel
    Friend WithEvents btnConfig As Sunny.UI.UISymbolButton
    Friend WithEvents cmsConfig As Sunny.UI.UIContextMenuStrip
    Friend WithEvents UiTitlePanel1 As Sunny.UI.UITitlePanel
    Friend WithEvents UiGroupBox2 As Sunny.UI.UIGroupBox
    Friend WithEvents btnRechar As Sunny.UI.UISymbolButton
    Friend WithEvents btnKefu As Sunny.UI.UISymbolButton
    Friend WithEvents cmsRich As Sunny.UI.UIContextMenuStrip
    Friend WithEvents cmsTaskBar As Sunny.UI.UIContextMenuStrip
    Friend WithEvents txtRemoteID As Sunny.UI.UIComboBox
    Friend WithEvents tsmStyle As ToolStripMenuItem
    Friend WithEvents cmsRechar As Sunny.UI.UIContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents txtModeInfo As Sunny.UI.UILabel
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmHelp As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsmExport As ToolStripMenuItem
    Friend WithEvents dgv As DataGridView
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents tsmAbout As ToolStripMenuItem
    Friend WithEvents btnOpenHelper As Sunny.UI.UISymbolButton
    Friend WithEvents btnTools As Sunny.UI.UISymbolButton
    Friend WithEvents cmsTools As Sunny.UI.UIContextMenuStrip
    Friend WithEvents tslCalc As ToolStripMenuItem
    Friend WithEvents tsmDeviceMgn As ToolStripMenuItem
    Friend WithEvents tsmHelper As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsmCloseDriverSign As ToolStripMenuItem
    Friend WithEvents tsmOpenDriverSign As ToolStripMenuItem
    Friend WithEvents tsmQustion As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator

    ''' <summary>
    ''' Byte totals. The receive paths add to them with Interlocked, Timer1 shows them and tslReset
    ''' sets them back to zero.
    ''' </summary>
    Dim SendBytes As Long
    Dim RecvBytes As Long
    ''' <summary>
    ''' Set by tsmExit, so that the close that follows ends the program instead of hiding it.
    ''' </summary>
    Dim Exiting As Boolean
    ''' <summary>
    ''' File name looked up in the application's startup folder by tsmHelper_Click.
    ''' </summary>
    Const HelperExe As String = "串口调试助手.exe"

    ''' <summary>
    ''' Order matters here. The lists exist before any event can call AddData, the style items exist
    ''' before ApplyStyle checks one of them, and the config is loaded before the panels are synced
    ''' to the restored radio choice. Sock starts last, after all handlers are attached, so no
    ''' server event comes in unhandled.
    ''' </summary>
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataList = New List(Of DataInfo)
        RecharList = New List(Of RecharInfo)
        For Each s As Sunny.UI.UIStyle In [Enum].GetValues(GetType(Sunny.UI.UIStyle))
            ' Custom is left out. Each item's Tag holds its enum value, and ApplyStyle compares
            ' Tags to check the active style.
            If s <> Sunny.UI.UIStyle.Custom Then tsmStyle.DropDownItems.Add(s.ToString(), Nothing, AddressOf tsmStyleItem_Click).Tag = s
        Next
        ApplyStyle(My.Settings.style)
        ' Ports are listed once at load, so a port that appears later is not in the list until the
        ' next start.
        cbxCOM.Items.AddRange(IO.Ports.SerialPort.GetPortNames())
        ClientConfig.Load(Me)
        ' Called directly with Nothing so the panels match the mode ClientConfig restored. The
        ' handler does not use its arguments.
        rbtMode_CheckedChanged(Nothing, Nothing)

        Nativehlp = New NativeHelper()
        AddHandler Nativehlp.Output, AddressOf NativeOutput
        AddHandler Nativehlp.Receive, AddressOf NativeReceive
        P2Phlp = New P2PHelper(Me)
        AddHandler P2Phlp.P2PConnectedChange, AddressOf P2PStateChange
        AddHandler P2Phlp.P2PReceive, AddressOf RemoteReceive
        Sock = New SocketHelper()
        AddHandler Sock.ConnectedChange, AddressOf ServerStateChange
        AddHandler Sock.LoggedIn, AddressOf ServerLoggedIn
        AddHandler Sock.Receive, AddressOf ServerReceive
        Sock.Start()
    End Sub

    ''' <summary>
    ''' The config is saved on every close; a close by the user only hides the window to the tray.
    ''' </summary>
    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs even when the close is then cancelled, so hiding to the tray also saves the config.
        ClientConfig.Save(Me)
        ' Only a user close without Exiting set is turned into a hide. tsmExit and other close
        ' reasons, such as a Windows shutdown, go through.
        If e.CloseReason = CloseReason.UserClosing AndAlso Not Exiting Then
            e.Cancel = True
            Hide()
        End If
    End Sub

#Region "本地设备"
    ''' <summary>
    ''' Checks the radios in a fixed order and returns None when none is checked.
    ''' </summary>
    Private Function SelectedMode() As Def.WorkMode
        If rbtCom0Com.Checked Then Return Def.WorkMode.VirtualCom
        If rbtLocalCom.Checked Then Return Def.WorkMode.LocalCom
        If rbtTcpServer.Checked Then Return Def.WorkMode.TcpServer
        If rbtTcpClient.Checked Then Return Def.WorkMode.TcpClient
        If rbtUdpServer.Checked Then Return Def.WorkMode.UdpServer
        If rbtUdpClient.Checked Then Return Def.WorkMode.UdpClient
        Return Def.WorkMode.None
    End Function

    ''' <summary>
    ''' One handler serves all six radios. A switch raises it for the radio that loses its check and
    ''' for the one that gains it, and both calls give the same result.
    ''' </summary>
    Private Sub rbtMode_CheckedChanged(sender As Object, e As EventArgs) Handles rbtCom0Com.CheckedChanged, rbtLocalCom.CheckedChanged, rbtTcpServer.CheckedChanged, rbtTcpClient.CheckedChanged, rbtUdpServer.CheckedChanged, rbtUdpClient.CheckedChanged
        tlpCom.Visible = rbtCom0Com.Checked OrElse rbtLocalCom.Checked
        Panel1.Visible = rbtTcpServer.Checked
        Panel3.Visible = rbtTcpClient.Checked
        Panel4.Visible = rbtUdpServer.Checked
        Panel5.Visible = rbtUdpClient.Checked
        For Each rb In {rbtCom0Com, rbtLocalCom, rbtTcpServer, rbtTcpClient, rbtUdpServer, rbtUdpClient}
            ' For example, a checked radio with text " X " gives the status "X 模式".
            If rb.Checked Then tslNativeState.Text = rb.Text.Trim() & " 模式"
        Next
    End Sub

    ''' <summary>
    ''' Locks or unlocks the mode choice and its settings as one. btnStop is not touched here; the
    ''' start callback enables it on success.
    ''' </summary>
    Private Sub LockMode(locked As Boolean)
        For Each c As Control In {rbtCom0Com, rbtLocalCom, rbtTcpServer, rbtTcpClient, rbtUdpServer, rbtUdpClient, tlpCom, Panel1, Panel3, Panel4, Panel5}
            c.Enabled = Not locked
        Next
        btnStart.Enabled = Not locked
    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        ' Every setting goes in, keyed by control Name with its Text, whatever the mode, and the
        ' chosen mode picks out the keys it needs.
        Dim para As New Hashtable
        For Each c As Control In {cbxCOM, cbxBTL, cbxSerialData, cbxParity, cbxStopBits, cbxHandshake, nudTcpServerPort, txtTcpClientIp, nudTcpClientPort, nudUdpServerPort, txtUdpClientIp, nudUdpClientPort}
            para(c.Name) = c.Text
        Next
        ' RealComManage parses these with [Enum].Parse, which reads only the enum names and numbers.
        para("cbxHandshake") = para("cbxHandshake").Replace("RTS/CTS", "RequestToSend").Replace("XON/XOFF", "XOnXOff")
        ' "1" and "2" stay numbers, which Enum.Parse takes as One and Two. "1.5" is not an enum
        ' number, so it must become a name.
        para("cbxStopBits") = para("cbxStopBits").Replace("1.5", "OnePointFive")
        Dim mode = SelectedMode()
        ' Locked before Start so a second click cannot start twice. The callback may come on
        ' another thread, so its UI work goes through BeginInvoke.
        LockMode(True)
        Nativehlp.Start(mode, para, Sub(ok)
                                        BeginInvoke(Sub()
                                                        If ok Then
                                                            btnStop.Enabled = True
                                                            ' The helper button is offered only in VirtualCom
                                                            ' mode.
                                                            btnOpenHelper.Visible = mode = Def.WorkMode.VirtualCom
                                                        Else
                                                            ' A failed start unlocks the settings so the user
                                                            ' can change them and try again.
                                                            LockMode(False)
                                                        End If
                                                    End Sub)
                                    End Sub)
    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        ' Stop is disabled at once, and the settings are unlocked only after Nativehlp reports it
        ' has stopped, so Start cannot run during a stop.
        btnStop.Enabled = False
        btnOpenHelper.Visible = False
        Nativehlp.Stop(Sub() BeginInvoke(Sub() LockMode(False)))
    End Sub

    Private Sub NativeOutput(sender As Object, e As String)
        ' Shows the latest status line from the running mode, marshalled to the UI thread.
        BeginInvoke(Sub() txtModeInfo.Text = e)
    End Sub

    ''' <summary>
    ''' Local data and closes go to the other side, P2P or through the server's relay.
    ''' </summary>
    Private Sub NativeReceive(sender As Object, e As ReceiveEventargs)
        ' Every order is forwarded, including closes. Only Data orders are counted and listed.
        P2Phlp.Send(e.ToBytes())
        If e.Order = Def.OrderTp.Data Then
            ' Interlocked keeps the 64-bit add atomic against the remote receive path.
            Threading.Interlocked.Add(SendBytes, e.Data.Length)
            AddData("本地", e.Data, 0, e.Data.Length)
        End If
    End Sub

    ''' <summary>
    ''' Data from the other side, P2P (104) or relayed (112), goes to the running mode.
    ''' </summary>
    Private Sub RemoteReceive(sender As Object, e As Byte())
        ' The parsed message carries its payload as a slice, so Buf is read from BufIndex for
        ' BufLength bytes.
        Dim r = RemoteInfo.Parse(e)
        Nativehlp.Send(r)
        If r.Order = Def.OrderTp.Data Then
            Threading.Interlocked.Add(RecvBytes, r.BufLength)
            AddData("远程", r.Buf, r.BufIndex, r.BufLength)
        End If
    End Sub
#End Region

#Region "数据列表"
    ''' <summary>
    ''' Bytes are decoded with the platform's default encoding for display only. sz keeps the byte
    ''' count, not the character count.
    ''' </summary>
    Private Sub AddData(tp As String, buf As Byte(), index As Integer, length As Integer)
        SyncLock DataList
            DataList.Add(New DataInfo With {.tp = tp, .ct = System.Text.Encoding.Default.GetString(buf, index, length), .sz = length})
        End SyncLock
    End Sub

    ''' <summary>
    ''' Choose is 1-based, so column 0 gives tp, 1 gives sz and 2 gives ct. A row past the list, as
    ''' right after a clear, is left empty.
    ''' </summary>
    Private Sub dgv_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles dgv.CellValueNeeded
        SyncLock DataList
            If e.RowIndex < DataList.Count Then
                Dim d = DataList(e.RowIndex)
                e.Value = Choose(e.ColumnIndex + 1, d.tp, d.sz, d.ct)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Rows reach the grid only here, by resizing RowCount under the lock, so the grid lags behind
    ''' the list by up to one tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' A tick can come before Load has created the list.
        If DataList Is Nothing Then Return
        SyncLock DataList
            If dgv.RowCount <> DataList.Count Then dgv.RowCount = DataList.Count
        End SyncLock
        tslSend.Text = $"Send: {SendBytes} Byte"
        tslRecv.Text = $"Recv: {RecvBytes} Byte"
        ' Needs a known expiry that has passed, no tip shown yet, and a visible recharge button.
        ' The tip sits under the button for 10000 ms.
        If _outtime <> Date.MinValue AndAlso _outtime < Now AndAlso _outtimetip = 0 AndAlso btnRechar.Visible Then
            _outtimetip += 1
            ToolTip1.Show("账户已到期,请点击续费", btnRechar, 0, btnRechar.Height, 10000)
        End If
    End Sub

    Private Sub tslReset_Click(sender As Object, e As EventArgs) Handles tslReset.Click
        SendBytes = 0
        RecvBytes = 0
    End Sub

    ''' <summary>
    ''' Copies the selected rows as tab-separated tp, sz and ct, one line each, in the order the
    ''' grid lists its selection.
    ''' </summary>
    Private Sub tsmCopy_Click(sender As Object, e As EventArgs) Handles tsmCopy.Click
        Dim sb As New System.Text.StringBuilder
        SyncLock DataList
            For Each r As DataGridViewRow In dgv.SelectedRows
                If r.Index < DataList.Count Then sb.AppendLine(DataList(r.Index).tp & vbTab & DataList(r.Index).sz & vbTab & DataList(r.Index).ct)
            Next
        End SyncLock
        If sb.Length > 0 Then Clipboard.SetText(sb.ToString())
    End Sub

    Private Sub tsmClear_Click(sender As Object, e As EventArgs) Handles tsmClear.Click
        SyncLock DataList
            DataList.Clear()
            ' RowCount is reset inside the lock so CellValueNeeded cannot ask for a row that is
            ' already gone.
            dgv.RowCount = 0
        End SyncLock
    End Sub

    Private Sub tsmExport_Click(sender As Object, e As EventArgs) Handles tsmExport.Click
        Using dlg As New SaveFileDialog With {.Filter = "文本文件|*.txt", .FileName = "data.txt"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim sb As New System.Text.StringBuilder
            SyncLock DataList
                For Each d In DataList
                    ' Each line is tm, tp, sz and ct, separated by tabs, one line per entry.
                    sb.AppendLine(d.tm & vbTab & d.tp & vbTab & d.sz & vbTab & d.ct)
                Next
            End SyncLock
            IO.File.WriteAllText(dlg.FileName, sb.ToString())
        End Using
    End Sub

    ''' <summary>
    ''' The title panel folds the grid away; the window grows and shrinks with it.
    ''' </summary>
    Private Sub UiTitlePanel1_SizeChanged(sender As Object, e As EventArgs) Handles UiTitlePanel1.SizeChanged
        ' SizeChanged can arrive before these controls exist.
        If Panel2 Is Nothing OrElse StatusStrip1 Is Nothing Then Return
        ' For example, with Panel2.Top 5, the title panel's bottom at 300 and a 22-pixel status
        ' strip, the client height becomes 5+300+10+22 = 337.
        ClientSize = New Size(ClientSize.Width, Panel2.Top + UiTitlePanel1.Bottom + 10 + StatusStrip1.Height)
    End Sub
#End Region

#Region "服务器与远程"
    Private Sub ServerStateChange(sender As Object, e As Boolean)
        BeginInvoke(Sub()
                        ' The status text follows the connection. Losing the server disables
                        ' password refresh until the next login enables it again.
                        tslServerState.Text = If(e, "已连接服务器", "服务器已断开,重连中...")
                        If Not e Then btnRefreshPass.Enabled = False
                    End Sub)
    End Sub

    ''' <summary>
    ''' Login fills in this client's ID, password, expiry, support link and recharge menu on the UI
    ''' thread.
    ''' </summary>
    Private Sub ServerLoggedIn(sender As Object, e As EventArgs)
        BeginInvoke(Sub()
                        txtMyID.Text = Sock.MyID
                        txtMyPass.Text = Sock.MyPass
                        _outtime = Sock.OutTime
                        tslOutTime.Text = "到期时间: " & _outtime.ToString("yyyy-MM-dd HH:mm")
                        _kefuurl = Sock.KefuUrl
                        btnKefu.Visible = Not String.IsNullOrEmpty(_kefuurl)
                        RecharList = Sock.RecharList
                        cmsRechar.Items.Clear()
                        For Each r In RecharList
                            ' In VB a For Each variable is new on each pass, so each menu item
                            ' opens its own Url.
                            cmsRechar.Items.Add(r.Name, Nothing, Sub() OpenUrl(r.Url))
                        Next
                        btnRechar.Visible = RecharList.Count > 0
                        btnRefreshPass.Enabled = True
                    End Sub)
    End Sub

    ''' <summary>
    ''' Server messages are dispatched by id: 102, 105 and 106 go to P2Phlp, 109 starts the relay
    ''' and 112 carries relayed data. Other ids are ignored.
    ''' </summary>
    Private Sub ServerReceive(t As Token, id As Integer, ba As Common.ByteArray)
        Select Case id
            Case 102
                P2Phlp.ParseApply(t, ba)
            Case 105
                P2Phlp.ParseApplyUser(t, ba)
            Case 106
                ' ParseHold runs on a pool task, off the receive path, and gets no payload.
                Task.Factory.StartNew(Sub() P2Phlp.ParseHold(t, Nothing))
            Case 109
                ' A ForwardId above 0 marks the relay as active, and P2PStateChange then ignores
                ' later P2P failures.
                P2Phlp.ForwardId = ba.ReadVarInt()
                BeginInvoke(Sub()
                                tslRemoteState.Text = "已连接远程(中转)"
                                btnConnect.Enabled = False
                                KeepRemoteID()
                            End Sub)
            Case 112
                ' A relayed payload is a varint length followed by that many bytes. A length of 0
                ' gives an empty array (New Byte(-1)).
                Dim data = New Byte(ba.ReadVarInt() - 1) {}
                ba.Read(data, 0, data.Length)
                ' Relayed data takes the same path as P2P data.
                RemoteReceive(Me, data)
        End Select
    End Sub

    Private Sub btnRefreshPass_Click(sender As Object, e As EventArgs) Handles btnRefreshPass.Click
        Sock.RefreshPass()
    End Sub

    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        If txtRemoteID.Text.Trim() = "" OrElse txtRemotePass.Text.Trim() = "" Then
            MessageBox.Show("请输入远程ID和密码")
            Return
        End If
        If Not Sock.Connected Then
            MessageBox.Show("未连接服务器")
            Return
        End If
        btnConnect.Enabled = False
        ' Cleared so this attempt starts as P2P, and a later failure can ask for the relay again.
        P2Phlp.ForwardId = 0
        ' Request 102 carries the trimmed remote ID and password.
        Sock.ServerSockSend(Common.PackageHelper.Package(102, txtRemoteID.Text.Trim(), txtRemotePass.Text.Trim()))
    End Sub

    ''' <summary>
    ''' When P2P fails, the side that asked for the connection asks the server to relay.
    ''' </summary>
    Private Sub P2PStateChange(sender As Object, e As Def.P2PState)
        ' Once the relay is running, a late P2P failure changes nothing.
        If e = Def.P2PState.Fail AndAlso P2Phlp.ForwardId > 0 Then Return
        ' The relay request is sent on the calling thread before the UI update is queued.
        If e = Def.P2PState.Fail AndAlso P2Phlp.IsPrimary Then Sock.ServerSockSend(Common.PackageHelper.Package(109))
        BeginInvoke(Sub()
                        Select Case e
                            Case Def.P2PState.Connected
                                tslRemoteState.Text = "已连接远程(P2P)"
                                btnConnect.Enabled = False
                                KeepRemoteID()
                            Case Def.P2PState.DisConnected
                                tslRemoteState.Text = "远程已断开"
                                btnConnect.Enabled = True
                            Case Def.P2PState.Fail
                                tslRemoteState.Text = If(P2Phlp.IsPrimary, "P2P连接失败,请求中转...", "P2P连接失败")
                                btnConnect.Enabled = True
                        End Select
                    End Sub)
    End Sub

    ''' <summary>
    ''' The side that asked keeps the ID it connected to in txtRemoteID's list.
    ''' </summary>
    Private Sub KeepRemoteID()
        ' Only the side that asked adds the ID, and only once, so the list has no duplicates.
        If P2Phlp.IsPrimary AndAlso Not txtRemoteID.Items.Contains(txtRemoteID.Text.Trim()) Then txtRemoteID.Items.Add(txtRemoteID.Text.Trim())
    End Sub

    Private Sub btnKefu_Click(sender As Object, e As EventArgs) Handles btnKefu.Click
        OpenUrl(_kefuurl)
    End Sub

    Private Sub btnRechar_Click(sender As Object, e As EventArgs) Handles btnRechar.Click
        ' Opens the recharge menu just below the button.
        cmsRechar.Show(btnRechar, 0, btnRechar.Height)
    End Sub
#End Region

#Region "菜单与托盘"
    ''' <summary>
    ''' Starts a program or opens an address. Windows-only programs fail quietly elsewhere.
    ''' </summary>
    Private Sub OpenUrl(url As String)
        ' Any failure is swallowed, so callers get no signal that nothing opened.
        Try
            Process.Start(url)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ApplyStyle(style As Sunny.UI.UIStyle)
        UiStyleManager1.Style = style
        For Each it As ToolStripMenuItem In tsmStyle.DropDownItems
            ' Tag is compared with late binding, so only the item for the current style stays
            ' checked.
            it.Checked = it.Tag = style
        Next
    End Sub

    Private Sub tsmStyleItem_Click(sender As Object, e As EventArgs)
        ApplyStyle(CType(sender, ToolStripMenuItem).Tag)
        ' The manager's style is saved to settings and becomes the style ApplyStyle loads on the
        ' next start.
        My.Settings.style = UiStyleManager1.Style
        My.Settings.Save()
    End Sub

    Private Sub btnConfig_Click(sender As Object, e As EventArgs) Handles btnConfig.Click
        cmsConfig.Show(btnConfig, 0, btnConfig.Height)
    End Sub

    Private Sub tsmHelp_Click(sender As Object, e As EventArgs) Handles tsmHelp.Click, tsmQustion.Click
        OpenUrl(frmAbout.SiteUrl)
    End Sub

    Private Sub tsmAbout_Click(sender As Object, e As EventArgs) Handles tsmAbout.Click
        Using f As New frmAbout
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnTools_Click(sender As Object, e As EventArgs) Handles btnTools.Click
        cmsTools.Show(btnTools, 0, btnTools.Height)
    End Sub

    Private Sub tslCalc_Click(sender As Object, e As EventArgs) Handles tslCalc.Click
        OpenUrl("calc.exe")
    End Sub

    Private Sub tsmDeviceMgn_Click(sender As Object, e As EventArgs) Handles tsmDeviceMgn.Click
        OpenUrl("devmgmt.msc")
    End Sub

    Private Sub tsmHelper_Click(sender As Object, e As EventArgs) Handles tsmHelper.Click, btnOpenHelper.Click
        ' The helper is started from the application's startup folder, not the working folder.
        OpenUrl(IO.Path.Combine(Application.StartupPath, HelperExe))
    End Sub

    ''' <summary>
    ''' The virtual serial driver needs driver-signature enforcement off.
    ''' </summary>
    Private Sub tsmCloseDriverSign_Click(sender As Object, e As EventArgs) Handles tsmCloseDriverSign.Click, tsmOpenDriverSign.Click
        Try
            ' The close item sends "on" and the open item sends "off". The trailing "&exit" runs
            ' exit in the shell after bcdedit, and any error is swallowed.
            func.RunCmd("bcdedit /set nointegritychecks " & If(sender Is tsmCloseDriverSign, "on", "off") & "&exit")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restores the window hidden by FormClosing, from the tray menu or a double-click on the tray
    ''' icon.
    ''' </summary>
    Private Sub tsmMain_Click(sender As Object, e As EventArgs) Handles tsmMain.Click, NotifyIcon1.DoubleClick
        Show()
        WindowState = FormWindowState.Normal
        Activate()
    End Sub

    Private Sub tsmExit_Click(sender As Object, e As EventArgs) Handles tsmExit.Click
        ' Exiting is set before Application.Exit so FormClosing lets the close through. The tray
        ' icon is hidden so it does not stay behind after exit.
        Exiting = True
        NotifyIcon1.Visible = False
        Application.Exit()
    End Sub
#End Region
End Class
