' Runs a UDP listener that treats each distinct sender endpoint as a client session, identified by
' the endpoint's hash code. Start opens the socket and routes every datagram through RecvCallBack,
' which registers new senders in ClientDic and raises Receive with the data. Send uses the same
' dictionary to reply to one session, broadcast to all sessions, or drop a session. Stop, or a
' fresh Start, raises an OffLine Receive for each known client before clearing the dictionary and
' closing the socket.
Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports Common
Imports Model

Public Class UdpServerManage
    Inherits ManageBase

    Dim NS As NativeSocket
    Public Event Output(sender As Object, e As String)
    Public Event Receive(sender As Object, e As ReceiveEventargs)

    ''' <summary>
    ''' Maps a session id (the endpoint's GetHashCode) to the endpoint that SendTo needs to reach
    ''' that client.
    ''' </summary>
    Dim ClientDic As New ConcurrentDictionary(Of Integer, EndPoint)
    Public Sub New()
        DeviceTp = Def.DeviceTp.UdpServer
    End Sub

    Friend Function Start(port As Integer) As Boolean

        Try
            ' Ends any previous listener first, so a restart reports OffLine for old clients and
            ' begins with an empty dictionary.
            CloseSocket()

            NS = New NativeSocket()
            NS.StartUdpReceive(port)
            AddHandler NS.Receive, AddressOf RecvCallBack
            RaiseEvent Output(Me, $"Udp Server 正在监听中[127.0.0.1:{CType(NS.Sock.LocalEndPoint, IPEndPoint).Port}]{vbCrLf} 已连接客户端:{ClientDic.Count}")
            Return True
        Catch ex As Exception
            RaiseEvent Output(Me, "Udp Server 监听失败:" & ex.Message)
        End Try
        Return False
    End Function

    Private Sub CloseSocket()
        Try
            For Each item As EndPoint In ClientDic.Values
                RaiseEvent Receive(Me, New ReceiveEventargs(item.GetHashCode(), DeviceTp, Def.OrderTp.OffLine, Nothing))
            Next
            ClientDic.Clear()
            If NS IsNot Nothing Then NS.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RecvCallBack(sender As Object, e() As Byte, obj As Object)
        Try
            Dim EP As IPEndPoint = CType(obj, IPEndPoint)
            ' Only the first datagram from an endpoint registers it and refreshes the status text;
            ' later datagrams go straight to Receive.
            If Not ClientDic.ContainsKey(EP.GetHashCode) Then
                If ClientDic.TryAdd(EP.GetHashCode, EP) Then
                    RaiseEvent Output(Me, $"Udp Server 正在监听中[127.0.0.1:{CType(NS.Sock.LocalEndPoint, IPEndPoint).Port}]{vbCrLf} 已连接客户端:{ClientDic.Count}")
                End If
            End If
            RaiseEvent Receive(Me, New ReceiveEventargs(EP.GetHashCode, DeviceTp, Def.OrderTp.Data, e))
        Catch ex As Exception

        End Try
    End Sub

    Friend Function [Stop]() As Boolean
        CloseSocket()
        Return True
    End Function

    Friend Sub Send(remote As RemoteInfo)
        Try
            If remote.Order = Def.OrderTp.Data Then
                ' A session id of 0 broadcasts the buffer to every registered endpoint, and a
                ' failed send to one client is swallowed so the rest still get it.
                If remote.SessionId = 0 Then
                    For Each item As EndPoint In ClientDic.Values
                        Try
                            If remote.BufLength > 0 Then
                                NS.Sock.SendTo(remote.Buf, remote.BufIndex, remote.BufLength, SocketFlags.None, item)
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                Else
                    Dim EP As EndPoint = Nothing
                    If ClientDic.TryGetValue(remote.SessionId, EP) Then
                        Try
                            If remote.BufLength > 0 Then
                                NS.Sock.SendTo(remote.Buf, remote.BufIndex, remote.BufLength, SocketFlags.None, EP)
                            End If
                        Catch ex As Exception
                        End Try
                    Else
                        Console.WriteLine()
                    End If
                End If
            ElseIf remote.Order = Def.OrderTp.OffLine Then
                Dim EP As EndPoint = Nothing
                ' OffLine only forgets the endpoint without sending anything, so a later datagram
                ' from it registers it again.
                If ClientDic.TryRemove(remote.SessionId, EP) Then
                    RaiseEvent Output(Me, $"Udp Server 正在监听中[127.0.0.1:{CType(NS.Sock.LocalEndPoint, IPEndPoint).Port}]{vbCrLf} 已连接客户端:{ClientDic.Count}")
                End If
            End If


        Catch ex As Exception

        End Try

    End Sub

End Class
