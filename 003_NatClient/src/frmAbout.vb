''' <summary>
''' Shows the application's title and version on load, and opens the site address when the link
''' label is clicked, ignoring any failure to launch it.
''' </summary>
Public Class frmAbout
    Public Const SiteUrl As String = "http://www.dorasoft.net"

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblTitle.Text = My.Application.Info.Title + "   " + My.Application.Info.Version.ToString()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            System.Diagnostics.Process.Start(SiteUrl)
        Catch ex As Exception

        End Try

    End Sub
End Class
