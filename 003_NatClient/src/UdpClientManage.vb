Imports System.Net.Sockets
Imports Model

''' <summary>
''' Sends to and receives from a local UDP server. Each session has a socket of its own, so the
''' server sees each as another peer; session 0 is opened by Start.
''' </summary>
Public Class UdpClientManage
    Inherits TcpClientManage

    Public Sub New()
        DeviceTp = Def.DeviceTp.UdpClient
    End Sub

    Protected Overrides ReadOnly Property Name As String
        Get
            Return "Udp Client"
        End Get
    End Property

    Protected Overrides Function IsReady(ns As NativeSocket) As Boolean
        Return ns.Sock IsNot Nothing
    End Function

    Protected Overrides Function Open(sessionId As Integer) As NativeSocket
        Dim ns = Track(New NativeSocket(Ip, Port), sessionId)
        ns.StartUdpReceive()
        Return ns
    End Function

    Protected Overrides Sub SendTo(ns As NativeSocket, remote As RemoteInfo)
        Try
            If remote.BufLength > 0 Then ns.Sock.SendTo(remote.Buf, remote.BufIndex, remote.BufLength, SocketFlags.None, ns.remote)
        Catch ex As Exception
        End Try
    End Sub
End Class
