Imports Common
Imports NatClient

''' <summary>
''' The main window on a UI thread of its own, as Module1.main runs it (it needs a display: the
''' tests run under xvfb-run), logged in to the server stand-in, with the Tcp Server mode started
''' on a free port. The window stays open for the rest of the run, since its server connection
''' does.
''' </summary>
Public Class ClientFixture
    Implements IDisposable

    ''' <summary>
    ''' The Tcp Server port is picked once for the whole fixture, so every test in RemoteTests
    ''' points its local app at the same port.
    ''' </summary>
    Public ReadOnly Srv As New NatServer.Server
    Public ReadOnly Port As Integer = FreePort()
    Public Form As FrmMain

    Public Sub New()
        Srv.Start(NatServer.Server.DefaultPort)
        Dim th As New Thread(Sub()
                                 Form = New FrmMain()
                                 Application.Run(Form)
                             End Sub) With {.IsBackground = True}
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        ' Form is assigned on the UI thread, so this thread polls until the form exists and has a
        ' handle. Invoke below cannot marshal a call without that handle.
        Assert.True(SpinWait.SpinUntil(Function() Form IsNot Nothing AndAlso Form.IsHandleCreated, 10000), "no window")
        ' A non-empty txtMyID is taken as proof of log-in. It is read through UI because the
        ' control belongs to the form's thread.
        Assert.True(SpinWait.SpinUntil(Function() UI(Function() Form.txtMyID.Text <> ""), 10000), "no log-in")
        UI(Sub()
               Form.rbtTcpServer.Checked = True
               Form.nudTcpServerPort.Text = Port
               Form.btnStart.PerformClick()
           End Sub)
        ' An enabled btnStop is the only sign checked that the Tcp Server mode started listening.
        Assert.True(SpinWait.SpinUntil(Function() UI(Function() Form.btnStop.Enabled), 5000), "Tcp Server did not start")
    End Sub

    ''' <summary>
    ''' Control.Invoke runs f on the form's thread and blocks until it returns, so the caller gets
    ''' f's result synchronously.
    ''' </summary>
    Public Function UI(Of T)(f As Func(Of T)) As T
        Return Form.Invoke(f)
    End Function

    Public Sub UI(a As Action)
        Form.Invoke(a)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Srv.Stop()
    End Sub
End Class

''' <summary>
''' The window connects to another client (a RawPeer) through the server stand-in and forwards
''' the data of a local app on its Tcp Server port, P2P or relayed.
''' </summary>
Public Class RemoteTests
    Implements IClassFixture(Of ClientFixture)

    ReadOnly C As ClientFixture

    Public Sub New(fixture As ClientFixture)
        C = fixture
        ' xUnit builds a new RemoteTests for each test, so relaying is off unless a test turns it
        ' on after this constructor.
        C.Srv.Relay = False
    End Sub

    Private Sub Connect(id As String, pass As String)
        C.UI(Sub()
                 C.Form.txtRemoteID.Text = id
                 C.Form.txtRemotePass.Text = pass
                 C.Form.btnConnect.PerformClick()
             End Sub)
    End Sub

    Private Function RemoteState() As String
        Return C.UI(Function() C.Form.tslRemoteState.Text)
    End Function

    ''' <summary>
    ''' The forwarded RemoteInfo in a 104 or 112 package.
    ''' </summary>
    Private Shared Function Forwarded(ba As ByteArray) As RemoteInfo
        ' The RemoteInfo is length-prefixed: a varint length, then that many bytes. A length of 10
        ' gives a 10-byte array filled by the Read call.
        Dim data = New Byte(ba.ReadVarInt() - 1) {}
        ba.Read(data, 0, data.Length)
        Return RemoteInfo.Parse(data)
    End Function

    Private Shared Function Text(r As RemoteInfo) As String
        ' Only the slice of Buf from BufIndex, BufLength bytes long, holds the payload.
        Return Encoding.ASCII.GetString(r.Buf, r.BufIndex, r.BufLength)
    End Function

    Private Shared Function Answer(r As RemoteInfo, text As String) As Byte()
        ' The answer reuses the incoming SessionId, so the window can route "yo" back to the same
        ' app connection that sent "hi".
        Return New ReceiveEventargs(r.SessionId, Def.DeviceTp.TcpClient, Def.OrderTp.Data, Encoding.ASCII.GetBytes(text)).ToBytes()
    End Function

    Private Shared Function ReadText(app As TcpClient, count As Integer) As String
        app.ReceiveTimeout = 5000
        Dim buf = New Byte(count - 1) {}
        Dim got = 0
        ' Read may return fewer bytes than asked for, so this loops until count bytes arrive. A
        ' return of 0 means the peer closed early.
        While got < count
            Dim n = app.GetStream().Read(buf, got, count - got)
            If n = 0 Then Throw New IO.EndOfStreamException()
            got += n
        End While
        Return Encoding.ASCII.GetString(buf)
    End Function

    Private Shared Sub Write(c As TcpClient, data As Byte())
        c.GetStream().Write(data, 0, data.Length)
    End Sub

    <Fact>
    Public Sub ConnectsP2PAndForwardsBothWays()
        Using b As New RawPeer()
            Connect(b.Id, b.Pass)
            Dim apply = b.Take(105)
            ' The 105 package is read in this order: ip, port, then uuid. Any change to the read
            ' order shifts every later field.
            Dim ip = apply.ReadString()
            Dim port = apply.ReadVarInt()
            Dim uuid = apply.ReadVarInt()
            Dim p2p As TcpClient = Nothing
            ' The window may not be listening at the address from 105 yet, so the connect attempt
            ' is retried until it succeeds or 5 s pass.
            Assert.True(SpinWait.SpinUntil(Function()
                                               Try
                                                   p2p = New TcpClient(ip, port)
                                                   Return True
                                               Catch ex As SocketException
                                                   Return False
                                               End Try
                                           End Function, 5000), "the window does not listen for P2P")
            Using p2p
                Assert.True(SpinWait.SpinUntil(Function() RemoteState() = "已连接远程(P2P)", 5000))
                ' A successful connect also adds the remote id to the txtRemoteID list.
                Assert.True(C.UI(Function() C.Form.txtRemoteID.Items.Contains(b.Id)))
                ' The other side had not seen it: the server's "try again" (106) leaves it up.
                b.Send(PackageHelper.Package(103, uuid))
                ' SpinUntil must time out here: the state text has to stay the same for a full
                ' second.
                Assert.False(SpinWait.SpinUntil(Function() RemoteState() <> "已连接远程(P2P)", 1000))
                Using app As New TcpClient("127.0.0.1", C.Port)
                    Write(app, Encoding.ASCII.GetBytes("hi"))
                    ' The local app's bytes reach b over the P2P link as a 104 package whose
                    ' forwarded RemoteInfo has the Data order.
                    Dim got = Forwarded(RawPeer.Take(p2p, 104))
                    Assert.Equal(Def.OrderTp.Data, got.Order)
                    Assert.Equal("hi", Text(got))
                    Write(p2p, PackageHelper.Package(104, Answer(got, "yo")))
                    Assert.Equal("yo", ReadText(app, 2))
                End Using
                ' Closing the app at the end of the Using block makes the window send an OffLine
                ' order over the same P2P link.
                Assert.Equal(Def.OrderTp.OffLine, Forwarded(RawPeer.Take(p2p, 104)).Order)
            End Using
            ' Disposing p2p ends the link, and the window should then show the disconnected state
            ' and enable 连接 again.
            Assert.True(SpinWait.SpinUntil(Function() RemoteState() = "远程已断开", 5000))
            Assert.True(C.UI(Function() C.Form.btnConnect.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub RelaysThroughTheServerWhenP2PFails()
        ' Only this test relays. The constructor turns relaying off again for the next test.
        C.Srv.Relay = True
        Using b As New RawPeer()
            Connect(b.Id, b.Pass)
            Dim apply = b.Take(105)
            ' The ip and port are skipped. Only the uuid is echoed back to the server in a 103
            ' package.
            apply.ReadString()
            apply.ReadVarInt()
            b.Send(PackageHelper.Package(103, apply.ReadVarInt()))
            ' With Relay on, the server answers b with a 109 package whose first varint must be
            ' positive.
            Assert.True(b.Take(109).ReadVarInt() > 0)
            Assert.True(SpinWait.SpinUntil(Function() RemoteState() = "已连接远程(中转)", 5000))
            Assert.True(C.UI(Function() C.Form.txtRemoteID.Items.Contains(b.Id)))
            Using app As New TcpClient("127.0.0.1", C.Port)
                Write(app, Encoding.ASCII.GetBytes("hi"))
                ' Relayed data reaches b on its server connection as 112 packages instead of over
                ' a P2P link.
                Dim got = Forwarded(b.Take(112))
                Assert.Equal("hi", Text(got))
                b.Send(PackageHelper.Package(112, Answer(got, "yo")))
                Assert.Equal("yo", ReadText(app, 2))
            End Using
        End Using
        ' A relayed connection has no end in the program: free 连接 for the other tests.
        C.UI(Sub() C.Form.btnConnect.Enabled = True)
    End Sub

    <Fact>
    Public Sub AWrongPasswordShowsAMessageAndConnectsNothing()
        Using b As New RawPeer()
            ' Appending "0" guarantees the password differs from the one the server issued.
            Connect(b.Id, b.Pass & "0")
            Dim box As Form = Nothing
            Assert.True(SpinWait.SpinUntil(Function()
                                               ' Any modal form is taken to be the message box. The
                                               ' lookup runs on the UI thread, since OpenForms
                                               ' belongs to it.
                                               box = C.UI(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal))
                                               Return box IsNot Nothing
                                           End Function, 5000), "no message")
            ' Closing the box lets the click handler that showed it finish, so btnConnect can be
            ' checked afterwards.
            C.UI(Sub() box.Close())
            Assert.True(C.UI(Function() C.Form.btnConnect.Enabled))
            Assert.DoesNotContain("已连接", RemoteState())
        End Using
    End Sub

    ''' <summary>
    ''' A style chosen in 设置 > 主题 is saved in the settings file and applied at the next start.
    ''' </summary>
    <Fact>
    Public Sub AChosenStyleIsKeptAndAppliedAtStart()
        ' Menu items are matched by their Tag holding the style. First throws if no item has that
        ' style.
        Dim itemOf = Function(f As FrmMain, s As Sunny.UI.UIStyle) f.tsmStyle.DropDownItems.Cast(Of ToolStripMenuItem).First(Function(i) i.Tag = s)
        ' The value of Sock is saved so the Finally block can put it back after a second FrmMain
        ' has been built.
        Dim running = Sock
        Try
            C.UI(Sub() itemOf(C.Form, Sunny.UI.UIStyle.Red).PerformClick())
            ' Reload drops the in-memory settings and rereads the saved ones, so the new window
            ' sees only what was persisted.
            NatClient.My.MySettings.Default.Reload()
            Dim restarted = C.UI(Function()
                                     Dim f As New FrmMain()
                                     f.Show()
                                     Return f
                                 End Function)
            Assert.Equal(Sunny.UI.UIStyle.Red, C.UI(Function() restarted.UiStyleManager1.Style))
            Assert.True(C.UI(Function() itemOf(restarted, Sunny.UI.UIStyle.Red).Checked))
            C.UI(Sub() restarted.Hide())
        Finally
            Sock = running
            ' Picking Blue again saves it too, so later tests and runs do not start with Red.
            C.UI(Sub() itemOf(C.Form, Sunny.UI.UIStyle.Blue).PerformClick())
        End Try
    End Sub
End Class
