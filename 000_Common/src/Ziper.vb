Imports System.IO
Imports System.IO.Compression

Public Class Ziper
    ''' <summary>
    ''' zlib data: a 2-byte header, the deflate stream, then a 4-byte Adler-32 that is not checked.
    ''' </summary>
    Public Shared Function ZlibUnZip(data As Byte()) As Byte()
        Using input As New MemoryStream(data, 2, data.Length - 2), inflater As New DeflateStream(input, CompressionMode.Decompress), output As New MemoryStream()
            inflater.CopyTo(output)
            Return output.ToArray()
        End Using
    End Function
End Class
