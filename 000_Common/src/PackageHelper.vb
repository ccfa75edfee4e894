Imports System.Text

Public Class PackageHelper
    ''' <summary>
    ''' One framed package: varint length of the rest, varint id, then each value in order (an
    ''' Integer as a varint, a String as varint byte count + UTF-8, a Byte() as varint count + bytes).
    ''' </summary>
    Public Shared Function Package(id As Integer, ParamArray values() As Object) As Byte()
        Using body As New ByteArray()
            body.WriteVarInt(id)
            For Each v In values
                If TypeOf v Is Byte() Then
                    body.WriteBytes(v)
                ElseIf TypeOf v Is String Then
                    body.WriteBytes(Encoding.UTF8.GetBytes(v))
                Else
                    body.WriteVarInt(CInt(v))
                End If
            Next
            Using pkg As New ByteArray()
                pkg.WriteBytes(body.ToArray())
                Return pkg.ToArray()
            End Using
        End Using
    End Function
End Class
