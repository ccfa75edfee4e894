''' <summary>
''' Plain four-value record; tm is stamped with its creation time as HH:mm:ss text.
''' </summary>
Public Class DataInfo
    Public Property tp As String
    Public Property ct As String
    Public Property tm As String = Now.ToString("HH:mm:ss")
    Public Property sz As Integer
End Class
