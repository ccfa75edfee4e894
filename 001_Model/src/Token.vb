' Keeps the state of one TCP connection: the peer's IP and port, a last-update time, an 8192-byte
' read buffer and a Received store. StartReceive begins an asynchronous read into tmpBuffer and
' passes the Token as state, so the callback can find its connection. Both close and Dispose shut
' the socket down while swallowing every socket error.
Imports System.Net.Sockets
Imports Common
Imports System.Collections.Concurrent
Public Class Token : Implements IDisposable
    Public Property IP As String
    Public Property Port As Integer
    Public Socket As Socket
    Public Property ForwardId As Integer = 0
    Public tmpBuffer(4096 * 2 - 1) As Byte
    Public Received As New ByteArray
    Public Property Tag As Object
    Public updatetm As DateTime

    Public Sub New()
    End Sub

    Sub New(ByVal s As Socket)
        Socket = s
        ' The cast needs RemoteEndPoint to be an IPEndPoint, so s must already be connected.
        Me.IP = CType(s.RemoteEndPoint, System.Net.IPEndPoint).Address.ToString
        Me.Port = CType(s.RemoteEndPoint, System.Net.IPEndPoint).Port
        Me.updatetm = Now
    End Sub


    Public Overrides Function ToString() As String
        Return IP & ":" & Port
    End Function

    Public Sub StartReceive(ByVal cb As AsyncCallback)

        Try
            If Socket.Connected Then

                ' Passing Me lets the callback get this Token back from AsyncState. If the socket
                ' is not connected or the call throws, no read starts and the caller gets no
                ' signal.
                Socket.BeginReceive(tmpBuffer, 0, tmpBuffer.Length, SocketFlags.None, cb, Me)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub close()
        Try
            ' Shutdown and Close each have their own Try, so a failing Shutdown, for example on an
            ' unconnected socket, still lets Close run.
            Socket.Shutdown(SocketShutdown.Both)
        Catch ex As Exception

        End Try
        Try
            Socket.Close()
        Catch ex As Exception

        End Try
    End Sub

#Region "资源释放"
    Private disposedValue As Boolean ' 检测冗余的调用

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Try
                    Socket.Close()
                Catch ex As Exception

                End Try
                Try
                    Socket.Dispose()
                Catch ex As Exception

                End Try
                tmpBuffer = Nothing
                Received.Dispose()
                Received = Nothing
                Tag = Nothing
            End If

        End If
        ' This flag is set even when disposing is False, so later calls to Dispose do nothing.
        Me.disposedValue = True
    End Sub

    ' Visual Basic 添加此代码是为了正确实现可处置模式。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 请勿更改此代码。请将清理代码放入上面的 Dispose(disposing As Boolean) 中。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
