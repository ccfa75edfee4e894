''' <summary>
''' Hides the form on load and shows the tray icon only when command-line arguments were given.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Hide()


        Dim tmp As String = Command()

        If tmp = "" Then
            '隐藏托盘
            Me.NotifyIcon1.Visible = False
        Else
            Me.NotifyIcon1.Visible = True
        End If


    End Sub
End Class
