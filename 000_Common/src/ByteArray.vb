Imports System.IO
Imports System.Text

''' <summary>
''' A byte stream for packages: varints (7 bits a byte, low bits first) and UTF-8 strings with a
''' varint byte count in front.
''' </summary>
Public Class ByteArray
    Inherits MemoryStream

    Public Sub New()
    End Sub

    Public Sub New(bytes As Byte())
        Write(bytes, 0, bytes.Length)
        Position = 0
    End Sub

    ''' <summary>
    ''' The bytes from Position to the end.
    ''' </summary>
    Public Function ReadToEnd() As Byte()
        Dim data = New Byte(CInt(Length - Position) - 1) {}
        Read(data, 0, data.Length)
        Return data
    End Function

    Public Function ReadVarInt() As Integer
        Dim value As Integer
        If Not TryReadVarInt(value) Then Throw New EndOfStreamException()
        Return value
    End Function

    ''' <summary>
    ''' False, with Position left where it was, when the stream ends inside the varint.
    ''' </summary>
    Public Function TryReadVarInt(ByRef value As Integer) As Boolean
        Dim p As Long = Position
        Dim v As UInteger = 0
        For shift As Integer = 0 To 28 Step 7
            Dim b As Integer = ReadByte()
            If b < 0 Then
                Position = p
                Return False
            End If
            v = v Or (CUInt(b And &H7F) << shift)
            If (b And &H80) = 0 Then
                value = BitConverter.ToInt32(BitConverter.GetBytes(v), 0)
                Return True
            End If
        Next
        Throw New InvalidDataException("varint too long")
    End Function

    Public Function ReadString() As String
        Dim len As Integer = ReadVarInt()
        Dim data = New Byte(len - 1) {}
        If Read(data, 0, len) < len Then Throw New EndOfStreamException()
        Return Encoding.UTF8.GetString(data)
    End Function

    Public Sub WriteVarInt(value As Integer)
        Dim v As UInteger = BitConverter.ToUInt32(BitConverter.GetBytes(value), 0)
        Do While v >= &H80UI
            WriteByte(CByte((v And &H7FUI) Or &H80UI))
            v >>= 7
        Loop
        WriteByte(CByte(v))
    End Sub

    Friend Sub WriteBytes(data As Byte())
        WriteVarInt(data.Length)
        Write(data, 0, data.Length)
    End Sub
End Class
