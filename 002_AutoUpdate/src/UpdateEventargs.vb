''' <summary>
''' Carries the prompt tip and the restart flag to AutoUpdate handlers; setting Cancel skips the
''' restart.
''' </summary>
Public Class UpdateEventargs
    Inherits EventArgs

    Public Property Tip As String
    Public Property NeedReStart As Boolean
    Public Property Cancel As Boolean = False
End Class
