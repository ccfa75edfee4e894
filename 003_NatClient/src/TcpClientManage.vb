Imports System.Collections.Concurrent
Imports System.Threading
Imports Model

''' <summary>
''' Connects to a local server. The connection made by Start is session 0; each other session
''' that the far side sends data for gets a connection of its own, opened when its first data
''' arrives.
''' </summary>
Public Class TcpClientManage
    Inherits ManageBase

    Protected Ip As String
    Protected Port As Integer
    Public Event Output(sender As Object, e As String)
    Public Event Receive(sender As Object, e As ReceiveEventargs)

    Protected ClientDic As New ConcurrentDictionary(Of Integer, NativeSocket)

    Public Sub New()
        DeviceTp = Def.DeviceTp.TcpClient
    End Sub

    Protected Overridable ReadOnly Property Name As String
        Get
            Return "Tcp Client"
        End Get
    End Property

    ''' <summary>
    ''' Waits up to 3 seconds for session 0, so an address that never answers fails too.
    ''' </summary>
    Friend Function Start(ip As String, port As Integer) As Boolean
        CloseSocket()
        Try
            Me.Ip = ip
            Me.Port = port
            Dim ns = Open(0)
            For i = 1 To 30
                If IsReady(ns) OrElse Not ClientDic.ContainsKey(0) Then Exit For
                Thread.Sleep(100)
            Next
            If IsReady(ns) Then
                ReportState()
                Return True
            End If
        Catch ex As Exception
        End Try
        CloseSession(0, False)
        RaiseEvent Output(Me, $"{Name} 连接[{ip}:{port}]失败")
        Return False
    End Function

    Protected Overridable Function IsReady(ns As NativeSocket) As Boolean
        Return ns.Connected
    End Function

    Protected Overridable Function Open(sessionId As Integer) As NativeSocket
        Dim ns = Track(New NativeSocket(Ip, Port), sessionId)
        ns.Connect()
        Return ns
    End Function

    Protected Function Track(ns As NativeSocket, sessionId As Integer) As NativeSocket
        ns.BindId = sessionId
        AddHandler ns.Receive, AddressOf RecvCallBack
        AddHandler ns.ConnectStateChange, AddressOf StateCallBack
        ClientDic(sessionId) = ns
        Return ns
    End Function

    Protected Sub ReportState()
        RaiseEvent Output(Me, $"{Name} 已连接[{Ip}:{Port}]{vbCrLf} 会话数:{ClientDic.Count}")
    End Sub

    Private Sub RecvCallBack(sender As Object, e() As Byte, obj As Object)
        RaiseEvent Receive(Me, New ReceiveEventargs(CType(sender, NativeSocket).BindId, DeviceTp, Def.OrderTp.Data, e))
    End Sub

    Private Sub StateCallBack(sender As Object, connected As Boolean)
        If connected Then
            ReportState()
        Else
            CloseSession(CType(sender, NativeSocket).BindId, True)
        End If
    End Sub

    ''' <summary>
    ''' A close that starts here (report = True) is passed up as OffLine; one that the other side
    ''' ordered is not sent back.
    ''' </summary>
    Private Sub CloseSession(sessionId As Integer, report As Boolean)
        Dim ns As NativeSocket = Nothing
        If ClientDic.TryRemove(sessionId, ns) Then
            ns.Close()
            If report Then RaiseEvent Receive(Me, New ReceiveEventargs(sessionId, DeviceTp, Def.OrderTp.OffLine, Nothing))
            If Ip IsNot Nothing Then ReportState()
        End If
    End Sub

    Private Sub CloseSocket()
        For Each id In ClientDic.Keys
            CloseSession(id, True)
        Next
    End Sub

    Friend Function [Stop]() As Boolean
        Ip = Nothing
        CloseSocket()
        RaiseEvent Output(Me, Name & " 已停止")
        Return True
    End Function

    Friend Sub Send(remote As RemoteInfo)
        Try
            Dim ns As NativeSocket = Nothing
            If remote.Order = Def.OrderTp.OffLine Then
                CloseSession(remote.SessionId, False)
            ElseIf remote.SessionId = 0 AndAlso Not ClientDic.IsEmpty Then
                For Each ns In ClientDic.Values
                    SendTo(ns, remote)
                Next
            ElseIf Ip IsNot Nothing Then
                If Not ClientDic.TryGetValue(remote.SessionId, ns) Then ns = Open(remote.SessionId)
                SendTo(ns, remote)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Until its connection is made, a session's data waits in the socket's Cache, which the
    ''' connect sends first.
    ''' </summary>
    Protected Overridable Sub SendTo(ns As NativeSocket, remote As RemoteInfo)
        Try
            SyncLock ns.Cache
                If ns.Connected AndAlso ns.Cache.Count = 0 Then
                    ns.Send(remote.Buf, remote.BufIndex, remote.BufLength)
                Else
                    ns.Cache.AddRange(New ArraySegment(Of Byte)(remote.Buf, remote.BufIndex, remote.BufLength))
                End If
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub
End Class
