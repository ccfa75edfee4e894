Imports System.Threading.Tasks

''' <summary>
''' Owns one manager for each local device mode, starts and stops the chosen one, and hands on
''' every manager's Output and Receive.
''' </summary>
Public Class NativeHelper
    ''' <summary>
    ''' Raised for every manager's Output, with that manager as sender; a failed start in Start
    ''' raises it with this helper as sender.
    ''' </summary>
    Public Event Output(sender As Object, e As String)
    Public Event Receive(sender As Object, e As ReceiveEventargs)

    ''' <summary>
    ''' Each manager is built once and reused by every Start and Stop; its events are wired once in
    ''' New.
    ''' </summary>
    Dim VirtualCom As New VirtualComManage
    Dim RealCom As New RealComManage
    Dim TcpServer As New TcpServerManage
    Dim TcpClient As New TcpClientManage
    Dim UdpServer As New UdpServerManage
    Dim UdpClient As New UdpClientManage

    ''' <summary>
    ''' The running mode; None while nothing runs.
    ''' </summary>
    Public Property Mode As Def.WorkMode = Def.WorkMode.None

    ''' <summary>
    ''' Every manager stays wired all the time, so an event from a manager that is not the running
    ''' mode is passed on too.
    ''' </summary>
    Public Sub New()
        AddHandler VirtualCom.Output, AddressOf OnOutput
        AddHandler RealCom.Output, AddressOf OnOutput
        AddHandler TcpServer.Output, AddressOf OnOutput
        AddHandler TcpClient.Output, AddressOf OnOutput
        AddHandler UdpServer.Output, AddressOf OnOutput
        AddHandler UdpClient.Output, AddressOf OnOutput
        AddHandler VirtualCom.Receive, AddressOf OnReceive
        AddHandler RealCom.Receive, AddressOf OnReceive
        AddHandler TcpServer.Receive, AddressOf OnReceive
        AddHandler TcpClient.Receive, AddressOf OnReceive
        AddHandler UdpServer.Receive, AddressOf OnReceive
        AddHandler UdpClient.Receive, AddressOf OnReceive
    End Sub

    Private Sub OnOutput(sender As Object, e As String)
        RaiseEvent Output(sender, e)
    End Sub

    Private Sub OnReceive(sender As Object, e As ReceiveEventargs)
        RaiseEvent Receive(sender, e)
    End Sub

    ''' <summary>
    ''' Starts mode with the fields in para, keyed by control name. cb gets the result on a worker
    ''' thread.
    ''' </summary>
    Public Sub Start(mode As Def.WorkMode, para As Hashtable, cb As Action(Of Boolean))
        ' Mode is set before cb runs, so cb already sees the new Mode; a failure leaves Mode as
        ' None, and Send then drops everything.
        Dim done = Sub(ok As Boolean)
                       Me.Mode = If(ok, mode, Def.WorkMode.None)
                       cb.Invoke(ok)
                   End Sub
        ' VirtualCom takes no fields and is started on the calling thread; done runs when
        ' VirtualCom.Start calls it.
        If mode = Def.WorkMode.VirtualCom Then
            VirtualCom.Start(done)
            Return
        End If
        ' The other modes start on a task because a start can block, as TcpClient.Start does for
        ' up to 3 seconds while it waits for session 0.
        Task.Factory.StartNew(Sub()
                                  Try
                                      Select Case mode
                                          Case Def.WorkMode.LocalCom
                                              ' RealCom reads its own fields from para and calls
                                              ' done itself.
                                              RealCom.Start(para, done)
                                          Case Def.WorkMode.TcpServer
                                              ' Val turns the field into a number, so "8080" gives
                                              ' port 8080 and text that is not a number gives 0;
                                              ' with port 0 the listener binds a free port, which
                                              ' its state message shows.
                                              done(TcpServer.Start(Val(para("nudTcpServerPort"))))
                                          Case Def.WorkMode.TcpClient
                                              ' A missing key makes ToString throw; the Catch
                                              ' below reports the message and calls done(False).
                                              done(TcpClient.Start(para("txtTcpClientIp").ToString.Trim, Val(para("nudTcpClientPort"))))
                                          Case Def.WorkMode.UdpServer
                                              done(UdpServer.Start(Val(para("nudUdpServerPort"))))
                                          Case Def.WorkMode.UdpClient
                                              done(UdpClient.Start(para("txtUdpClientIp").ToString.Trim, Val(para("nudUdpClientPort"))))
                                          ' Reached for None and any mode without a manager here.
                                          Case Else
                                              done(False)
                                      End Select
                                  Catch ex As Exception
                                      RaiseEvent Output(Me, ex.Message)
                                      done(False)
                                  End Try
                              End Sub)
    End Sub

    ''' <summary>
    ''' Stops the running mode; cb runs when it has stopped.
    ''' </summary>
    Public Sub [Stop](cb As Action)
        ' Mode is cleared before the stop, so Send stops routing data to the mode being stopped.
        Dim m = Mode
        Mode = Def.WorkMode.None
        Select Case m
            Case Def.WorkMode.VirtualCom
                ' VirtualCom calls cb itself when it has stopped, hence the Return; the other
                ' managers stop before their call returns and cb runs after.
                VirtualCom.Stop(cb)
                Return
            Case Def.WorkMode.LocalCom
                RealCom.Stop()
            Case Def.WorkMode.TcpServer
                TcpServer.Stop()
            Case Def.WorkMode.TcpClient
                TcpClient.Stop()
            Case Def.WorkMode.UdpServer
                UdpServer.Stop()
            Case Def.WorkMode.UdpClient
                UdpClient.Stop()
        End Select
        ' Also runs when nothing was running.
        cb.Invoke()
    End Sub

    ''' <summary>
    ''' Data or an order from the other side goes to the running mode.
    ''' </summary>
    Public Sub Send(remote As RemoteInfo)
        ' With Mode None, the data is dropped without a message.
        Select Case Mode
            Case Def.WorkMode.VirtualCom
                VirtualCom.Send(remote)
            Case Def.WorkMode.LocalCom
                RealCom.Send(remote)
            Case Def.WorkMode.TcpServer
                TcpServer.Send(remote)
            Case Def.WorkMode.TcpClient
                TcpClient.Send(remote)
            Case Def.WorkMode.UdpServer
                UdpServer.Send(remote)
            Case Def.WorkMode.UdpClient
                UdpClient.Send(remote)
        End Select
    End Sub
End Class
