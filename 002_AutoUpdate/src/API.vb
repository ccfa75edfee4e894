Imports System.Runtime.InteropServices

''' <summary>
''' Windows kernel32 calls. Where there is no kernel32 (Mono on Linux) a call throws, and the
''' caller's Try takes it.
''' </summary>
Public Class API
    Public Shared ReadOnly HFILE_ERROR As New IntPtr(-1)

    <DllImport("kernel32.dll")>
    Public Shared Function _lopen(lpPathName As String, iReadWrite As Integer) As IntPtr
    End Function

    <DllImport("kernel32.dll")>
    Public Shared Function CloseHandle(hObject As IntPtr) As Boolean
    End Function
End Class
