Imports System.Collections.Concurrent
Imports NatClient

''' <summary>
''' Each mode through NativeHelper, as FrmMain joins it: data from a local peer raises Receive
''' with its session, Send reaches the peer, and a close is reported as OffLine.
''' </summary>
Public Class NativeHelperTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own NativeHelper. Dispose
    ''' stops it afterwards.
    ''' </summary>
    ReadOnly Native As New NativeHelper()
    ''' <summary>
    ''' Receive and Output are raised on other threads. These collections let the test thread wait
    ''' for them.
    ''' </summary>
    ReadOnly Received As New BlockingCollection(Of ReceiveEventargs)
    ReadOnly Outputs As New ConcurrentQueue(Of String)

    Public Sub New()
        AddHandler Native.Receive, Sub(s, e) Received.Add(e)
        AddHandler Native.Output, Sub(s, e) Outputs.Enqueue(e)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stop reports through a callback. Nothing waits for it here.
        Native.Stop(Sub()
                    End Sub)
    End Sub

    ''' <summary>
    ''' Start reports its result later, through the callback. The test waits up to 20 s for it and
    ''' fails if none comes.
    ''' </summary>
    Private Function Start(mode As Def.WorkMode, para As Hashtable) As Boolean
        Dim result As New BlockingCollection(Of Boolean)
        Native.Start(mode, para, Sub(r) result.Add(r))
        Dim ok As Boolean
        Assert.True(result.TryTake(ok, 20000))
        Return ok
    End Function

    Private Function NextReceive() As ReceiveEventargs
        Dim e As ReceiveEventargs = Nothing
        Assert.True(Received.TryTake(e, 5000))
        Return e
    End Function

    ''' <summary>
    ''' Builds the RemoteInfo the way it arrives from the server: a ReceiveEventargs turned into
    ''' bytes and parsed. A Nothing text gives an empty payload, as used for OffLine.
    ''' </summary>
    Private Shared Function Remote(sessionId As Integer, text As String, Optional order As Def.OrderTp = Def.OrderTp.Data) As RemoteInfo
        Return RemoteInfo.Parse(New ReceiveEventargs(sessionId, Def.DeviceTp.TcpServer, order, If(text Is Nothing, Nothing, Encoding.ASCII.GetBytes(text))).ToBytes())
    End Function

    ''' <summary>
    ''' One Read of up to 1024 bytes, with a 5 s timeout. When the peer has closed, Read returns 0,
    ''' and this returns "".
    ''' </summary>
    Private Shared Function ReadText(s As NetworkStream) As String
        Dim buf(1023) As Byte
        s.ReadTimeout = 5000
        Return Encoding.ASCII.GetString(buf, 0, s.Read(buf, 0, buf.Length))
    End Function

    <Fact>
    Public Sub TcpServerSessions()
        Dim port = FreePort()
        ' The parameters are keyed by the names of FrmMain's controls, with every value given as
        ' text.
        Assert.True(Start(Def.WorkMode.TcpServer, New Hashtable From {{"nudTcpServerPort", port.ToString()}}))
        Using c1 As New TcpClient("127.0.0.1", port), c2 As New TcpClient("127.0.0.1", port)
            c1.GetStream().Write(Encoding.ASCII.GetBytes("one"), 0, 3)
            Dim e1 = NextReceive()
            Assert.Equal("one", Encoding.ASCII.GetString(e1.Data))
            Assert.Equal(Def.DeviceTp.TcpServer, e1.DeviceTp)
            c2.GetStream().Write(Encoding.ASCII.GetBytes("two"), 0, 3)
            Dim e2 = NextReceive()
            ' Each accepted client gets a session of its own.
            Assert.NotEqual(e1.SessionId, e2.SessionId)
            Native.Send(Remote(e2.SessionId, "to two"))
            Assert.Equal("to two", ReadText(c2.GetStream()))
            ' Session 0 sends to every client. Only c1 is read here.
            Native.Send(Remote(0, "all"))
            Assert.Equal("all", ReadText(c1.GetStream()))
            Native.Send(Remote(e1.SessionId, Nothing, Def.OrderTp.OffLine))
            ' The OffLine for c1's session closes that connection, so the read gets 0 bytes.
            Assert.Equal("", ReadText(c1.GetStream()))
            c2.Close()
            Dim off = NextReceive()
            Assert.Equal(e2.SessionId, off.SessionId)
            Assert.Equal(Def.OrderTp.OffLine, off.Order)
        End Using
        ' The output reports 2 connected clients.
        Assert.Contains(Outputs, Function(o) o.Contains("已连接客户端:2"))
    End Sub

    <Fact>
    Public Sub TcpClientOpensASessionPerRemoteSession()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        Assert.True(Start(Def.WorkMode.TcpClient, New Hashtable From {{"txtTcpClientIp", "127.0.0.1"}, {"nudTcpClientPort", port.ToString()}}))
        Using first = listener.AcceptTcpClient()
            first.GetStream().Write(Encoding.ASCII.GetBytes("hi"), 0, 2)
            Dim e = NextReceive()
            ' The connection that Start makes is session 0.
            Assert.Equal(0, e.SessionId)
            Assert.Equal("hi", Encoding.ASCII.GetString(e.Data))
            ' Session 5 has no connection yet, so NativeHelper opens a second one to the same
            ' server and writes "five" on it.
            Native.Send(Remote(5, "five"))
            Using second = listener.AcceptTcpClient()
                Assert.Equal("five", ReadText(second.GetStream()))
                second.GetStream().Write(Encoding.ASCII.GetBytes("back"), 0, 4)
                Dim b = NextReceive()
                Assert.Equal(5, b.SessionId)
                second.Close()
                ' When the second connection closes, an OffLine is reported for session 5.
                Dim off = NextReceive()
                Assert.Equal(5, off.SessionId)
                Assert.Equal(Def.OrderTp.OffLine, off.Order)
            End Using
        End Using
        listener.Stop()
    End Sub

    <Fact>
    Public Sub TcpClientToAClosedPortFails()
        ' Nothing listens on the port, so Start reports False, the output reports a failure, and
        ' Mode goes back to None.
        Assert.False(Start(Def.WorkMode.TcpClient, New Hashtable From {{"txtTcpClientIp", "127.0.0.1"}, {"nudTcpClientPort", FreePort().ToString()}}))
        Assert.Contains(Outputs, Function(o) o.Contains("失败"))
        Assert.Equal(Def.WorkMode.None, Native.Mode)
    End Sub

    <Fact>
    Public Sub UdpServerAnswersEachPeer()
        Dim port = FreePort()
        Assert.True(Start(Def.WorkMode.UdpServer, New Hashtable From {{"nudUdpServerPort", port.ToString()}}))
        ' The peer binds any free port. The timeout keeps Receive from waiting forever.
        Using peer As New UdpClient(0)
            peer.Client.ReceiveTimeout = 5000
            peer.Send(Encoding.ASCII.GetBytes("u1"), 2, "127.0.0.1", port)
            Dim e = NextReceive()
            Assert.Equal("u1", Encoding.ASCII.GetString(e.Data))
            ' The reply goes back to the endpoint of the session that sent "u1".
            Native.Send(Remote(e.SessionId, "back"))
            Dim from As IPEndPoint = Nothing
            Assert.Equal("back", Encoding.ASCII.GetString(peer.Receive(from)))
        End Using
    End Sub

    <Fact>
    Public Sub UdpClientUsesASocketPerSession()
        Using server As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            server.Client.ReceiveTimeout = 5000
            Dim port = CType(server.Client.LocalEndPoint, IPEndPoint).Port
            Assert.True(Start(Def.WorkMode.UdpClient, New Hashtable From {{"txtUdpClientIp", "127.0.0.1"}, {"nudUdpClientPort", port.ToString()}}))
            Dim from0 As IPEndPoint = Nothing, from7 As IPEndPoint = Nothing
            Native.Send(Remote(0, "zero"))
            Assert.Equal("zero", Encoding.ASCII.GetString(server.Receive(from0)))
            Native.Send(Remote(7, "seven"))
            Assert.Equal("seven", Encoding.ASCII.GetString(server.Receive(from7)))
            ' Sessions 0 and 7 send from different local sockets, so the server sees two source
            ' ports.
            Assert.NotEqual(from0.Port, from7.Port)
            ' An answer sent to the port that session 7 uses comes back raised as session 7.
            server.Send(Encoding.ASCII.GetBytes("r7"), 2, from7)
            Dim e = NextReceive()
            Assert.Equal(7, e.SessionId)
            Assert.Equal("r7", Encoding.ASCII.GetString(e.Data))
        End Using
    End Sub

    <Fact>
    Public Sub LocalComReportsAPortItCannotOpen()
        ' The port path does not exist, so opening it fails. Start reports False and writes the
        ' serial-port error.
        Assert.False(Start(Def.WorkMode.LocalCom, New Hashtable From {{"cbxCOM", "/dev/no-such-port"}, {"cbxBTL", "9600"}, {"cbxSerialData", "8"}, {"cbxHandshake", "None"}, {"cbxStopBits", "One"}, {"cbxParity", "None"}}))
        Assert.Contains(Outputs, Function(o) o.StartsWith("打开串口失败!"))
    End Sub
End Class
