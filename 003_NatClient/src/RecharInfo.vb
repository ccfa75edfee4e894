''' <summary>
''' One recharge option that the server offers: its name and the address that opens it.
''' </summary>
Public Class RecharInfo
    Public Property Name As String
    Public Property Url As String
End Class
