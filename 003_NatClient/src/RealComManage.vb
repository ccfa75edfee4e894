' Drives one physical serial port: Start builds and opens it from a settings Hashtable and reports
' through its callback and Output, arriving bytes become Receive events, and Send writes to it.
' Calling Start again replaces the earlier port.
Imports System.IO.Ports
Imports Common
Imports Model

Public Class RealComManage
    Inherits ManageBase

    Public Event Output(sender As Object, e As String)
    Public Event Receive(sender As Object, e As ReceiveEventargs)
    Dim comPort As SerialPort
   
    Public Sub New()
        MyBase.DeviceTp = Def.DeviceTp.RealCom
    End Sub

    '发送,改为同步
    Friend Sub Send(remote As RemoteInfo)
        ' Synchronous write. Any exception, including one from a port that was never opened, is
        ' logged; the caller gets no failure signal.
        Try
            comPort.Write(remote.Buf, remote.BufIndex, remote.BufLength)

        Catch ex As Exception
            Log.Error(ex.ToString)
        End Try
    End Sub

    '收到数据
    Private Sub ComDataReceived(sender As Object, e As SerialDataReceivedEventArgs)
        Try
            ' The array is sized to the bytes buffered right now: 5 pending gives New Byte(4),
            ' which has five elements.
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
    Friend Sub Start(para As Hashtable, cb As Action(Of Boolean))
        Try
            ' Detaching and closing any earlier port keeps a restart from leaving two open ports
            ' or a second handler. Errors at this step are ignored.
            If comPort IsNot Nothing Then
                RemoveHandler comPort.DataReceived, AddressOf Me.ComDataReceived
                comPort.Close()
            End If
        Catch ex As Exception
        End Try
        Try
            comPort = New SerialPort()
            comPort.PortName = para("cbxCOM").ToString
            ' Val parses leading digits, so "9600" yields 9600. Text with no digits yields 0,
            ' which the port rejects, so control lands in the catch and cb(False) runs.
            comPort.DataBits = Val(para("cbxSerialData").ToString)
            comPort.BaudRate = Val(para("cbxBTL").ToString)
            ' Enum.Parse needs exact member names such as None or One. Any other text throws and
            ' is reported as a failed open.
            comPort.Handshake = [Enum].Parse(GetType(Handshake), para("cbxHandshake").ToString)
            comPort.StopBits = [Enum].Parse(GetType(StopBits), para("cbxStopBits").ToString)
            comPort.Parity = [Enum].Parse(GetType(Parity), para("cbxParity").ToString)

            comPort.Open()
            AddHandler comPort.DataReceived, AddressOf Me.ComDataReceived
            RaiseEvent Output(Me, comPort.PortName + " 已打开")
            cb.Invoke(True)
        Catch ex As Exception
            RaiseEvent Output(Me, "打开串口失败!" & ex.Message)
            cb.Invoke(False)
        End Try
    End Sub
    ''' <summary>
    ''' If Start never ran, comPort is Nothing and the detach throws. The catch absorbs that, and
    ''' the closed message is still raised.
    ''' </summary>
    Friend Sub [Stop]()
        Try
            RemoveHandler comPort.DataReceived, AddressOf Me.ComDataReceived
            comPort.Close()
        Catch ex As Exception

        End Try
        RaiseEvent Output(Me, "本机串口已关闭")
    End Sub
End Class
