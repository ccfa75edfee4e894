Imports System.Collections.Concurrent
Imports System.IO

''' <summary>
''' Serves the files of a folder over HTTP on loopback, a byte range where one is asked, and notes
''' each path asked for.
''' </summary>
Friend Class FileServer
    Implements IDisposable

    ReadOnly Listener As New HttpListener
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Url As String = $"http://127.0.0.1:{FreePort()}/"
    Public ReadOnly Asked As New ConcurrentQueue(Of String)

    Sub New()
        Directory.CreateDirectory(Root)
        Listener.Prefixes.Add(Url)
        Listener.Start()
        Dim th As New Thread(AddressOf Serve) With {.IsBackground = True}
        th.Start()
    End Sub

    Private Sub Serve()
        Try
            While True
                Dim ctx = Listener.GetContext()
                Dim name = Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath).TrimStart("/"c)
                Asked.Enqueue(name)
                Dim fn = Path.Combine(Root, name)
                If File.Exists(fn) Then
                    Dim data = File.ReadAllBytes(fn)
                    ' A range "bytes=from-to" gets those bytes alone, as a web server sends them.
                    Dim range = Text.RegularExpressions.Regex.Match(If(ctx.Request.Headers("Range"), ""), "^bytes=(\d+)-(\d+)$")
                    If range.Success Then
                        Dim first = CInt(range.Groups(1).Value), last = Math.Min(CInt(range.Groups(2).Value), data.Length - 1)
                        ctx.Response.StatusCode = 206
                        ctx.Response.AddHeader("Content-Range", $"bytes {first}-{last}/{data.Length}")
                        data = data.Skip(first).Take(last - first + 1).ToArray()
                    End If
                    ctx.Response.OutputStream.Write(data, 0, data.Length)
                Else
                    ctx.Response.StatusCode = 404
                End If
                ctx.Response.Close()
            End While
        Catch ex As Exception
            ' The listener was closed.
        End Try
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Listener.Close()
        Directory.Delete(Root, True)
    End Sub
End Class
