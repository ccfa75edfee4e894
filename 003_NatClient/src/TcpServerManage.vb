Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Model

''' <summary>
''' Listens on a local port and makes each accepted client one session; what a client sends is
''' raised as Receive with order Data, and what the other side sends is routed to a session by its
''' id.
''' </summary>
Public Class TcpServerManage
    Inherits ManageBase

    Dim Listener As Socket
    ''' <summary>
    ''' Incremented with Interlocked, so concurrent accepts get distinct ids; Stop does not reset
    ''' it, so after a restart the ids go on counting from where they stopped.
    ''' </summary>
    Dim LastSessionId As Integer = 0
    Public Event Output(sender As Object, e As String)
    Public Event Receive(sender As Object, e As ReceiveEventargs)

    ''' <summary>
    ''' Each accepted client is one session, numbered from 1 (0 means every session). The id is
    ''' also kept in the Token's Tag.
    ''' </summary>
    Dim ClientDic As New ConcurrentDictionary(Of Integer, Token)

    Public Sub New()
        DeviceTp = Def.DeviceTp.TcpServer
    End Sub

    Friend Function Start(port As Integer) As Boolean
        Try
            ' Closes any earlier listener and clients first, so a second Start reports each old
            ' session OffLine.
            CloseSocket()
            Listener = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            Listener.Bind(New IPEndPoint(IPAddress.Any, port))
            Listener.Listen(50)
            ' The listener goes along as state, so the callback keeps using this listener even
            ' after Start has replaced the field.
            Listener.BeginAccept(AddressOf AcceptCallBack, Listener)
            ReportState()
            Return True
        Catch ex As Exception
            RaiseEvent Output(Me, "Tcp Server 监听失败:" & ex.Message)
        End Try
        Return False
    End Function

    Private Sub ReportState()
        ' The port is read from the bound socket, so after a start with port 0 it shows the port
        ' that the system chose.
        RaiseEvent Output(Me, $"Tcp Server 正在监听中[127.0.0.1:{CType(Listener.LocalEndPoint, IPEndPoint).Port}]{vbCrLf} 已连接客户端:{ClientDic.Count}")
    End Sub

    Private Sub AcceptCallBack(ia As IAsyncResult)
        Dim ls As Socket = ia.AsyncState
        Try
            Dim t As New Token(ls.EndAccept(ia))
            t.Tag = Interlocked.Increment(LastSessionId)
            ' Stored before the receive starts, so a session that closes at once is found by
            ' CloseSession.
            ClientDic(t.Tag) = t
            ReportState()
            t.StartReceive(AddressOf RecvCallBack)
            ' The next accept is started only after this one is handled; once EndAccept throws, no
            ' further clients are accepted.
            ls.BeginAccept(AddressOf AcceptCallBack, ls)
        Catch ex As Exception
            ' The listener was closed by Stop.
        End Try
    End Sub

    Private Sub RecvCallBack(ia As IAsyncResult)
        Dim t As Token = ia.AsyncState
        Try
            Dim read = t.Socket.EndReceive(ia)
            If read > 0 Then
                ' The bytes are copied because tmpBuffer is reused by the next receive; Data holds
                ' only the bytes read, e.g. 5 of a larger buffer.
                Dim data = New Byte(read - 1) {}
                Buffer.BlockCopy(t.tmpBuffer, 0, data, 0, read)
                RaiseEvent Receive(Me, New ReceiveEventargs(t.Tag, DeviceTp, Def.OrderTp.Data, data))
                t.StartReceive(AddressOf RecvCallBack)
                Return
            End If
        Catch ex As Exception
        End Try
        ' A read of 0 bytes (the client closed) or an error ends the session, and it is reported
        ' OffLine.
        CloseSession(t.Tag, True)
    End Sub

    ''' <summary>
    ''' Closes one client. A close that starts here (report = True) is passed up as OffLine; one
    ''' that the other side ordered is not sent back.
    ''' </summary>
    Private Sub CloseSession(sessionId As Integer, report As Boolean)
        Dim t As Token = Nothing
        ' TryRemove lets only one caller close and report a session, even when the receive end and
        ' Stop race for it.
        If ClientDic.TryRemove(sessionId, t) Then
            t.close()
            If report Then RaiseEvent Receive(Me, New ReceiveEventargs(sessionId, DeviceTp, Def.OrderTp.OffLine, Nothing))
            ' During Stop the listener is already Nothing, so no state message is sent for each
            ' client that closes.
            If Listener IsNot Nothing AndAlso Listener.IsBound Then ReportState()
        End If
    End Sub

    Private Sub CloseSocket()
        Try
            If Listener IsNot Nothing Then Listener.Close()
        Catch ex As Exception
        End Try
        Listener = Nothing
        ' Keys returns a snapshot, so removing entries inside the loop is allowed.
        For Each id In ClientDic.Keys
            CloseSession(id, True)
        Next
    End Sub

    Friend Function [Stop]() As Boolean
        CloseSocket()
        RaiseEvent Output(Me, "Tcp Server 已停止")
        Return True
    End Function

    Friend Sub Send(remote As RemoteInfo)
        Dim t As Token = Nothing
        ' A close ordered by the other side is not reported back to it.
        If remote.Order = Def.OrderTp.OffLine Then
            CloseSession(remote.SessionId, False)
        ElseIf remote.SessionId = 0 Then
            For Each t In ClientDic.Values
                SendTo(t, remote)
            Next
        ElseIf ClientDic.TryGetValue(remote.SessionId, t) Then
            SendTo(t, remote)
        End If
    End Sub

    Private Sub SendTo(t As Token, remote As RemoteInfo)
        Try
            ' A failed send is ignored; the session is closed only when its receive ends.
            t.Socket.Send(remote.Buf, remote.BufIndex, remote.BufLength, SocketFlags.None)
        Catch ex As Exception
        End Try
    End Sub
End Class
