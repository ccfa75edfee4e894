Imports System.Collections.Concurrent
Imports Common
Imports NatClient

''' <summary>
''' SocketHelper against the server stand-in on loopback (serverip is 127.0.0.1 in App.config).
''' </summary>
Public Class ServerTests
    Implements IDisposable

    ReadOnly Srv As New NatServer.Server With {.KefuUrl = "http://127.0.0.1:8000/kefu", .Rechar = "月卡=http://127.0.0.1:8000/m"}

    Public Sub New()
        ' xUnit makes a new ServerTests for each test, so each test gets its own server on the
        ' default port, and Dispose stops it.
        Srv.Start(NatServer.Server.DefaultPort)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Srv.Stop()
    End Sub

    <Fact>
    Public Sub LogInThenRefreshThePassword()
        Dim sock As New SocketHelper()
        Dim logins As New BlockingCollection(Of String)
        ' LoggedIn is raised off the test thread, so the collection hands each current password
        ' back to the test in order.
        AddHandler sock.LoggedIn, Sub(s, e) logins.Add(sock.MyPass)
        sock.Start()
        Dim first As String = Nothing
        Assert.True(logins.TryTake(first, 10000))
        Assert.Matches("^\d{9}$", sock.MyID)
        Assert.True(sock.OutTime < Now)
        Assert.Equal("http://127.0.0.1:8000/kefu", sock.KefuUrl)
        Assert.Equal("月卡", sock.RecharList.Single().Name)
        Assert.Equal("http://127.0.0.1:8000/m", sock.RecharList.Single().Url)

        ' Refreshing the password raises LoggedIn again, with a new password.
        sock.RefreshPass()
        Dim second As String = Nothing
        Assert.True(logins.TryTake(second, 10000))
        Assert.NotEqual(first, second)

        Using peer As New RawPeer()
            Assert.NotEqual(sock.MyID, peer.Id)
            ' A 102 package carries a target id and password. The old password must now be refused
            ' with status 1 and a message.
            peer.Send(PackageHelper.Package(102, sock.MyID, first))
            Dim refused = peer.Take(102)
            Assert.Equal(1, refused.ReadVarInt())
            Assert.Equal("远程密码错误", refused.ReadString())
            peer.Send(PackageHelper.Package(102, sock.MyID, second))
            Dim accepted = peer.Take(102)
            Assert.Equal(0, accepted.ReadVarInt())
            Assert.Equal("127.0.0.1", accepted.ReadString())
            ' The accepted reply gives an ip and port equal to the local end of the helper's own
            ' server connection.
            Assert.Equal(CType(sock.serverSock.LocalEndPoint, IPEndPoint).Port, accepted.ReadVarInt())
        End Using
    End Sub

    <Fact>
    Public Sub ReconnectsAfterTheServerComesBack()
        Dim sock As New SocketHelper()
        Dim states As New BlockingCollection(Of Boolean)
        Dim logins As New BlockingCollection(Of String)
        ' Every connected or dropped change is queued in order, so a drop and a reconnect can be
        ' told apart.
        AddHandler sock.ConnectedChange, Sub(s, e) states.Add(e)
        AddHandler sock.LoggedIn, Sub(s, e) logins.Add(sock.MyID)
        sock.Start()
        Dim st As Boolean, id As String = Nothing
        Assert.True(states.TryTake(st, 10000) AndAlso st)
        Assert.True(logins.TryTake(id, 10000))
        Srv.Stop()
        Assert.True(states.TryTake(st, 10000), "no drop")
        Assert.False(st)
        Srv.Start(NatServer.Server.DefaultPort)
        ' A longer wait allows for the helper's retry before it logs in again.
        Assert.True(states.TryTake(st, 15000) AndAlso st, "no reconnect")
        Assert.True(logins.TryTake(id, 10000))
    End Sub
End Class
