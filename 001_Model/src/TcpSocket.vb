' Provides a TCP socket whose Connect overloads add a timeout. A background task sleeps for
' OutTime milliseconds and then closes the socket if it is still not connected, which makes the
' blocking base Connect throw.
Imports System.Net.Sockets
Imports System.Threading
Imports System.Net
Imports System.Threading.Tasks

Public Class TcpSocket
    Inherits Socket
    Public Sub New()
        MyBase.New(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

    End Sub

    Public Overloads Sub Connect(ip As String, port As Integer, OutTime As Integer)
        Connect(IPAddress.Parse(ip), port, OutTime)
    End Sub
    Public Overloads Sub Connect(ip As IPAddress, port As Integer, OutTime As Integer)
        Connect(New IPEndPoint(ip, port), OutTime)
    End Sub
    Public Overloads Sub Connect(ip As IPEndPoint, OutTime As Integer)
        ' The timer task is never cancelled, but once the socket is connected it finds Connected
        ' true and leaves it open. For example, an OutTime of 3000 closes a socket that is still
        ' unconnected after three seconds.
        Task.Factory.StartNew(Sub()
                                  Threading.Thread.Sleep(OutTime)
                                  Try
                                      If Not Me.Connected Then Me.Close()
                                  Catch ex As Exception

                                  End Try
                              End Sub)
        MyBase.Connect(ip)
    End Sub
End Class
