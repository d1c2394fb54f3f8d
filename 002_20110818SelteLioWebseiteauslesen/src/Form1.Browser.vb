' Drives the embedded web browser: typed addresses are normalized and loaded, each finished
' navigation is echoed into the address box, and logout clicks a named element on the page.
' Refresh starts only from "Idle", switching WebStatus to "Photon" and calling the
' document-completed handler directly with Nothing arguments.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' "Idle" is the only value that lets refresh start.
    ''' </summary>
    Public WebStatus As String = "Idle"
    Public Status As String
    Public Daten As String

    Private Sub Navigate(ByVal address As String)

        If String.IsNullOrEmpty(address) Then
            Exit Sub
        End If

        If address.Equals("about:blank") Then
            Exit Sub
        End If

        If Not address.StartsWith("http://") And Not address.StartsWith("https://") Then
            address = "http://" & address
        End If

        Try
            Browser.Navigate(New Uri(address))
        Catch ex As System.UriFormatException
            Exit Sub
        End Try
    End Sub

    Private Sub Browser_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles Browser.Navigated
        urlBox.Text = Browser.Url.ToString()


    End Sub

    Private Sub urlBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles urlBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            Navigate(urlBox.Text)
        End If
    End Sub

    Private Sub logoutButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles logoutButton.Click
        ' Exits when no page is loaded or it lacks that element id, avoiding a null reference.
        If Browser.Document Is Nothing OrElse Browser.Document.All("userLogin_btnLogout") Is Nothing Then
            Exit Sub
        End If
        Browser.Document.All("userLogin_btnLogout").InvokeMember("click")
    End Sub

    Private Sub refreshButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshButton.Click

        If WebStatus = "Idle" Then
            WebStatus = "Photon"
            Status = "Home: pv-log.com"
            Browser_DocumentCompleted(Nothing, Nothing)

            statusBox.Text = Status
            ' The disabled button blocks a second start.
            refreshButton.Enabled = False
        End If

    End Sub

End Class
