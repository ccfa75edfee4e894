Imports System.IO

Public Class Log
    ''' <summary>
    ''' Appends the message, with the time, to error.log beside the program. A failed write is
    ''' ignored, so logging never throws.
    ''' </summary>
    Public Shared Sub [Error](msg As String)
        Try
            SyncLock GetType(Log)
                File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "error.log"), Now.ToString("yyyy-MM-dd HH:mm:ss ") & msg & Environment.NewLine)
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub
End Class
