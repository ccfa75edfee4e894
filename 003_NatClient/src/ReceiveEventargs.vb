Imports Common

''' <summary>
''' Data or an order from one session of the local device.
''' </summary>
Public Class ReceiveEventargs
    Inherits EventArgs

    Public Property SessionId As Integer
    Public Property DeviceTp As Def.DeviceTp
    Public Property Order As Def.OrderTp
    Public Property Data As Byte()

    Public Sub New(sessionId As Integer, deviceTp As Def.DeviceTp, order As Def.OrderTp, data As Byte())
        Me.SessionId = sessionId
        Me.DeviceTp = deviceTp
        Me.Order = order
        Me.Data = data
    End Sub

    ''' <summary>
    ''' The form sent to the other side: varint session id, varint order, then the data.
    ''' RemoteInfo.Parse reads it back.
    ''' </summary>
    Public Function ToBytes() As Byte()
        Using ba As New ByteArray()
            ba.WriteVarInt(SessionId)
            ba.WriteVarInt(Order)
            If Data IsNot Nothing Then ba.Write(Data, 0, Data.Length)
            Return ba.ToArray()
        End Using
    End Function
End Class
