' Gets a virtual serial port pair from Com0ComHelper, opens PortA itself and reports PortB as the
' end left for other software. Start and Stop do their work on a background task and signal only
' through their callbacks, so the port is not yet open or closed when these methods return.
' Received bytes become Receive events, and Send writes to PortA, as in RealComManage.
Imports Common
Imports System.IO.Ports
Imports Model
Imports System.Threading.Tasks

Public Class VirtualComManage
    Inherits ManageBase

    Dim comPort As SerialPort

    Public Event Output(sender As Object, e As String)
    Public Event Receive(sender As Object, e As ReceiveEventargs)

    Public Sub New()
        MyBase.DeviceTp = Def.DeviceTp.VirtualCom
    End Sub


    Public Sub Start(cb As Action(Of Boolean))
        ' The callback and Output events fire on the task's thread, not the caller's, so handlers
        ' that touch UI run off the UI thread.
        Task.Factory.StartNew(Sub()
                                  Try
                                      Dim pair As VPortPair = Com0ComHelper.CheckAddPair()
                                      ' A Nothing pair means the helper supplied none. That path
                                      ' reports an error and calls cb(False) without touching
                                      ' comPort.
                                      If pair IsNot Nothing Then
                                          Try
                                              comPort = New SerialPort()
                                              comPort.PortName = pair.PortA
                                              comPort.Open()
                                              AddHandler comPort.DataReceived, AddressOf Me.ComDataReceived
                                              RaiseEvent Output(Me, comPort.PortName + " 已打开")
                                              cb.Invoke(True)
                                              RaiseEvent Output(Me, String.Format("已添加虚拟串口对, {0} 可使用 ", pair.PortB))
                                          Catch ex As Exception
                                              ' If PortA will not open, every pair is removed and
                                              ' one fresh pair is tried once. A Nothing pair on
                                              ' this retry throws at pair.PortA and also ends in
                                              ' cb(False).
                                              Com0ComHelper.RemoveAll()
                                              Try
                                                  pair = Com0ComHelper.CheckAddPair()
                                                  comPort = New SerialPort()
                                                  comPort.PortName = pair.PortA
                                                  comPort.Open()
                                                  AddHandler comPort.DataReceived, AddressOf Me.ComDataReceived
                                                  RaiseEvent Output(Me, comPort.PortName + " 已打开")
                                                  cb.Invoke(True)
                                                  RaiseEvent Output(Me, String.Format("已添加虚拟串口对, {0} 可使用 ", pair.PortB))
                                              Catch ex2 As Exception
                                                  RaiseEvent Output(Me, "打开串口失败!" & ex.Message)
                                                  cb.Invoke(False)
                                              End Try
                                          End Try
                                      Else
                                          RaiseEvent Output(Me, "添加虚拟串口出错")
                                          cb.Invoke(False)
                                      End If
                                  Catch ex As Exception
                                      RaiseEvent Output(Me, "添加虚拟串口出错:" & ex.Message)
                                      cb.Invoke(False)
                                  End Try
                              End Sub
      )

    End Sub

    Friend Sub [Stop](p As Action)
        Task.Factory.StartNew(Sub()
                                  Try
                                      ' The port is closed before the pairs are removed, and p is
                                      ' invoked only after both steps. If the port was never
                                      ' opened, the detach throws and that is ignored.
                                      RemoveHandler comPort.DataReceived, AddressOf Me.ComDataReceived
                                      comPort.Close()
                                  Catch ex As Exception

                                  End Try
                                  Com0ComHelper.RemoveAll()
                                  RaiseEvent Output(Me, "虚拟串口已移除")
                                  p.Invoke()
                              End Sub
        )
    End Sub


    '收到数据
    Private Sub ComDataReceived(sender As Object, e As SerialDataReceivedEventArgs)
        Try
            ' The array is sized to the bytes buffered at this moment, so 3 pending bytes give New
            ' Byte(2), which has three elements.
            Dim count As Integer = comPort.BytesToRead
            If count > 0 Then
                Dim sb As Byte() = New Byte(count - 1) {}
                comPort.Read(sb, 0, sb.Length)
                RaiseEvent Receive(Me, New ReceiveEventargs(0, MyBase.DeviceTp, Def.OrderTp.Data, sb))
            End If
        Catch ex As Exception
            Log.Error(ex.ToString)
        End Try
    End Sub

    '发送,改为同步
    Friend Sub Send(remote As RemoteInfo)
        Try
            ' A write that fails is logged. The caller gets no signal.
            comPort.Write(remote.Buf, remote.BufIndex, remote.BufLength)

        Catch ex As Exception
            Log.Error(ex.ToString)
        End Try
    End Sub
End Class
