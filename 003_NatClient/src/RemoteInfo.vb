Imports Common

''' <summary>
''' Data or an order from the other side, for one session of the local device. SessionId 0 means
''' every session.
''' </summary>
Public Class RemoteInfo
    Public Property SessionId As Integer
    Public Property Order As Def.OrderTp
    Public Property Buf As Byte()
    Public Property BufIndex As Integer
    Public Property BufLength As Integer

    ''' <summary>
    ''' Reads the form that ReceiveEventargs.ToBytes writes; Buf is the whole array and the data
    ''' starts at BufIndex.
    ''' </summary>
    Public Shared Function Parse(bytes As Byte()) As RemoteInfo
        Using ba As New ByteArray(bytes)
            Dim r As New RemoteInfo With {.SessionId = ba.ReadVarInt(), .Order = ba.ReadVarInt(), .Buf = bytes}
            r.BufIndex = ba.Position
            r.BufLength = bytes.Length - r.BufIndex
            Return r
        End Using
    End Function
End Class
